using System;
using System.Drawing;
using Nevron.Editors;
using Nevron.GraphicsCore;
using Xunit;

namespace Nevron.Editors.Tests
{
	public class PreviewButtonTests
	{
		readonly Dialogs m_Dialogs = new Dialogs();

		// A click opens the editor; an accepted edit changes the style, the image and raises the event.
		[Fact]
		public void ClickEditsTheStyleAndRaisesTheEventOnOK()
		{
			using (NStandardFrameStyleButton button = new NStandardFrameStyleButton())
			{
				button.StandardFrameStyle = null;
				Image first = button.Image;
				Assert.NotNull(first);
				int changes = 0;
				button.StandardFrameStyleChanged += delegate { changes++; };

				m_Dialogs.On<NStylePreviewEditor>(editor =>
				{
					NStyleEditorUC control = Dialogs.Field<NStyleEditorUC>(editor, "m_StyleUserControl");
					NStandardFrameStyle style = (NStandardFrameStyle)control.Style;
					style.OuterBorderColor = Color.Red;
					control.Style = style;
					Dialogs.Click(editor, "OKButton");
				});
				button.PerformClick();
				m_Dialogs.Check();
				Assert.Equal(1, changes);
				Assert.Equal(Color.Red.ToArgb(), button.StandardFrameStyle.OuterBorderColor.ToArgb());
				Assert.NotSame(first, button.Image);

				// a cancelled edit keeps the style and raises nothing
				NStandardFrameStyle kept = button.StandardFrameStyle;
				m_Dialogs.On<NStylePreviewEditor>(editor => Dialogs.Click(editor, "CloseButton"));
				button.PerformClick();
				m_Dialogs.Check();
				Assert.Equal(1, changes);
				Assert.Same(kept, button.StandardFrameStyle);
			}
		}

		// The button keeps its own copy of the style it is given.
		[Fact]
		public void ButtonKeepsACopyOfTheStyle()
		{
			using (NStandardFrameStyleButton button = new NStandardFrameStyleButton())
			{
				NStandardFrameStyle style = new NStandardFrameStyle();
				button.StandardFrameStyle = style;
				style.OuterBorderColor = Color.Green;
				Assert.NotEqual(Color.Green.ToArgb(), button.StandardFrameStyle.OuterBorderColor.ToArgb());
			}
		}
	}
}
