/*
 * Tests the style type editors' modal dialogs and the style registry. Each dialog test registers a
 * handler for NStylePreviewEditor, then calls the static Edit or the UITypeEditor's EditValue,
 * which opens the dialog. The handler replaces the style in the dialog's editor control and clicks
 * OK or CloseButton, and Check follows. The private wrappers only forward to the shared Dialogs
 * helper. Results are compared with the originals to show that an accepted edit returns a new
 * style and leaves the input unchanged.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using Nevron.Editors;
using Nevron.GraphicsCore;
using Xunit;

namespace Nevron.Editors.Tests
{
	public class StyleEditorTests
	{
		readonly Dialogs m_Dialogs = new Dialogs();

		void OnDialog(Action<NStylePreviewEditor> action)
		{
			m_Dialogs.On(action);
		}

		void Check()
		{
			m_Dialogs.Check();
		}

		static T Field<T>(object obj, string name)
		{
			return Dialogs.Field<T>(obj, name);
		}

		static void Click(NStylePreviewEditor editor, string button)
		{
			Dialogs.Click(editor, button);
		}

		// The shadow editor opens on a style, its control is set, OK gives a new style.
		[Fact]
		public void ShadowStyleIsEditedInThePreviewDialog()
		{
			NShadowStyle original = new NShadowStyle(ShadowType.Solid, Color.Gray, new NPointL(3, 3), 1, new NLength(2));
			string caption = null;
			// The caption is captured inside the handler and checked only after Edit returns.
			OnDialog(editor =>
			{
				caption = editor.Text;
				NStyleEditorUC control = Field<NStyleEditorUC>(editor, "m_StyleUserControl");
				Assert.IsType<NShadowStyleEditorUC>(control);
				NShadowStyle edited = (NShadowStyle)control.Style;
				Assert.Equal(Color.Gray.ToArgb(), edited.Color.ToArgb());
				control.Style = new NShadowStyle(ShadowType.GaussianBlur, Color.Red, new NPointL(7, 4), 1.5f, new NLength(4));
				Click(editor, "OKButton");
			});

			NShadowStyle result;
			Assert.True(NShadowStyleTypeEditor.Edit(original, out result));
			Check();
			Assert.Equal("Shadow Style Editor", caption);
			Assert.NotSame(original, result);
			Assert.Equal(ShadowType.GaussianBlur, result.Type);
			Assert.Equal(Color.Red.ToArgb(), result.Color.ToArgb());
			Assert.Equal(7, result.Offset.X.Value);
			// Scale is a float, so it is compared to 3 decimal places.
			Assert.Equal(1.5f, result.Scale, 3);
			Assert.Equal(Color.Gray.ToArgb(), original.Color.ToArgb());
		}

		[Fact]
		public void UseAutomaticGivesNullAndCancelKeepsTheStyle()
		{
			NShadowStyle original = new NShadowStyle();
			OnDialog(editor =>
			{
				// With the automatic box checked, OK makes Edit return true with a null style.
				Field<CheckBox>(editor, "UseAutomaticCheckBox").Checked = true;
				Click(editor, "OKButton");
			});
			NShadowStyle result;
			Assert.True(NShadowStyleTypeEditor.Edit(original, out result));
			Check();
			Assert.Null(result);

			// CloseButton makes Edit return false and hand back the same original object.
			OnDialog(editor => Click(editor, "CloseButton"));
			Assert.False(NShadowStyleTypeEditor.Edit(original, out result));
			Assert.Same(original, result);
		}

		// As a UITypeEditor of a property grid: a modal editor, a painted value, and the edited value on OK.
		[Fact]
		public void TypeEditorEditsAndPaintsAPropertyValue()
		{
			NStandardFrameStyleTypeEditor typeEditor = new NStandardFrameStyleTypeEditor();
			// Null contexts are passed, so these answers do not depend on a property grid.
			Assert.Equal(UITypeEditorEditStyle.Modal, typeEditor.GetEditStyle(null));
			Assert.True(typeEditor.GetPaintValueSupported(null));

			NStandardFrameStyle frame = new NStandardFrameStyle();
			frame.OuterBorderColor = Color.Blue;
			frame.OuterBorderLength = new NLength(2);
			using (Bitmap bitmap = new Bitmap(20, 20))
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				typeEditor.PaintValue(new PaintValueEventArgs(null, frame, g, new Rectangle(0, 0, 20, 20)));
				// With a 2-unit blue outer border painted into the 20×20 cell, the left-edge pixel
				// at (0, 10) is blue.
				Assert.Equal(Color.Blue.ToArgb(), bitmap.GetPixel(0, 10).ToArgb());
			}

			OnDialog(editor =>
			{
				NStyleEditorUC control = Field<NStyleEditorUC>(editor, "m_StyleUserControl");
				NStandardFrameStyle edited = (NStandardFrameStyle)control.Style;
				edited.InnerBorderColor = Color.Green;
				control.Style = edited;
				Click(editor, "OKButton");
			});
			// EditValue is called without a context or provider and still opens the dialog; the
			// result keeps the blue outer border and adds the green inner border.
			NStandardFrameStyle result = (NStandardFrameStyle)typeEditor.EditValue(null, null, frame);
			Check();
			Assert.Equal(Color.Green.ToArgb(), result.InnerBorderColor.ToArgb());
			Assert.Equal(Color.Blue.ToArgb(), result.OuterBorderColor.ToArgb());
		}

		// A text style: font and string format are edited inline; the preview draws the text.
		[Fact]
		public void TextStyleFontIsEditedInThePreviewDialog()
		{
			NTextStyle original = new NTextStyle();
			OnDialog(editor =>
			{
				NStyleEditorUC control = Field<NStyleEditorUC>(editor, "m_StyleUserControl");
				Assert.IsType<NTextStyleEditorUC>(control);
				NTextStyle edited = (NTextStyle)control.Style;
				edited.FontStyle = new NFontStyle(edited.FontStyle.Name, 20);
				edited.StringFormatStyle.HorzAlign = Nevron.Utility.HorzAlign.Far;
				control.Style = edited;

				NStylePreviewUC preview = Field<NStylePreviewUC>(editor, "m_PreviewUserControl");
				// Nothing is asserted on the bitmap; this checks that the preview draws the edited
				// text style without throwing while the dialog is open.
				using (System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(preview.Width, preview.Height))
					preview.DrawToBitmap(bitmap, new System.Drawing.Rectangle(0, 0, preview.Width, preview.Height));
				Click(editor, "OKButton");
			});
			NTextStyle result;
			Assert.True(NTextStyleTypeEditor.Edit(original, out result));
			Check();
			Assert.Equal(20f, result.FontStyle.EmSize.Value);
			Assert.Equal(Nevron.Utility.HorzAlign.Far, result.StringFormatStyle.HorzAlign);
		}

		// The style registry: a type uses the entry of its nearest registered base type.
		[Fact]
		public void StyleInfoIsFoundThroughTheBaseTypes()
		{
			NStyleInfo info = NStyleInfoCollection.Instance.FindStyleInfoForType(typeof(NShadowStyle), null);
			// NShadowStyle resolves to NShadowStyleEditorUC. An unrelated type such as string
			// finds no entry, and passing an editor control as the second argument also gives null
			// for the shadow style.
			Assert.Equal(typeof(NShadowStyleEditorUC), info.UserControlType);
			Assert.Null(NStyleInfoCollection.Instance.FindStyleInfoForType(typeof(string), null));
			Assert.Null(NStyleInfoCollection.Instance.FindStyleInfoForType(typeof(NShadowStyle), new NStyleEditorUC()));
		}
	}
}
