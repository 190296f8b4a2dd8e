/*
 * Drives the fill style editors through their dialogs and controls. NFillStyleTypeEditor.Edit
 * opens an NStylePreviewEditor, and a handler registered on m_Dialogs beforehand picks a fill
 * kind, sets the sub-editor's controls and clicks OK; m_Dialogs.Check runs after each dialog. Fill
 * kinds are chosen by combo index: 0 color, 1 gradient, 2 image, 3 hatch. Other tests set styles
 * on the fill button, the preview control and the fill-type selector directly, then read back what
 * they produce or draw.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using Nevron.Editors;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
using Xunit;

namespace Nevron.Editors.Tests
{
	public class FillStyleTests
	{
		/// <summary>
		/// Shared by every test of an instance; each On registration is followed by the call that
		/// opens the dialog and then by Check.
		/// </summary>
		readonly Dialogs m_Dialogs = new Dialogs();

		// Opens the fill editor on the style, switches the fill-type selector to the kind, lets the action set
		// the editor of that kind and accepts.
		NFillStyle Edit(NFillStyle original, int kind, Action<NStyleEditorUC> action)
		{
			m_Dialogs.On<NStylePreviewEditor>(editor =>
			{
				NStyleEditorUC selector = Dialogs.Field<NStyleEditorUC>(editor, "m_StyleUserControl");
				Assert.IsType<NFillStyleEditorUC>(selector);
				// The combo index is set before the sub-editor is fetched and changed, so the
				// editor of that kind is the active one when OK is clicked.
				Dialogs.Field<NComboBox>(selector, "m_StyleComboBox").SelectedIndex = kind;
				action(((NTypeSelectorInfo)Dialogs.Field<ArrayList>(selector, "TypeSelectorInfos")[kind]).Editor);
				Dialogs.Click(editor, "OKButton");
			});
			NFillStyle result;
			Assert.True(NFillStyleTypeEditor.Edit(original, out result));
			m_Dialogs.Check();
			return result;
		}

		static void SelectHatch(NStyleEditorUC editor, HatchStyle hatch)
		{
			NImageSelector selector = Dialogs.Field<NImageSelector>(editor, "m_HatchSelector");
			// Every panel is tested, so with duplicates the last match stays selected; if none
			// matches, the selection is left as it was.
			for (int i = 0; i < selector.Panels.Count; i++)
			{
				if (Dialogs.Field<HatchStyle>(selector.Panels[i], "m_nPatternType") == hatch)
					selector.SelectedPanelIndex = i;
			}
		}

		// A fill of each kind is made in the preview dialog from a color fill.
		[Fact]
		public void FillOfEachKindIsEditedInThePreviewDialog()
		{
			NColorFillStyle original = new NColorFillStyle(Color.White);

			NFillStyle result = Edit(original, 0, editor => Dialogs.Field<NColorButton>(editor, "m_ColorButton").Color = Color.Red);
			Assert.Equal(Color.Red.ToArgb(), Assert.IsType<NColorFillStyle>(result).Color.ToArgb());
			// The original keeps its white: Edit returns a new style and leaves the one passed in
			// unchanged.
			Assert.Equal(Color.White.ToArgb(), original.Color.ToArgb());

			result = Edit(original, 1, editor =>
			{
				Dialogs.Field<NImageSelector>(editor, "m_GradientSelector").SelectedPanelIndex = 3;
				Dialogs.Field<NColorButton>(editor, "m_BeginColorButton").Color = Color.Red;
			});
			NGradientFillStyle gradient = Assert.IsType<NGradientFillStyle>(result);
			Assert.Equal(Nevron.GraphicsCore.GradientStyle.Vertical, gradient.Style);
			Assert.Equal(GradientVariant.Variant2, gradient.Variant);
			Assert.Equal(Color.Red.ToArgb(), gradient.BeginColor.ToArgb());

			string file = Path.Combine(Path.GetTempPath(), "fill-image.png");
			using (Bitmap bitmap = new Bitmap(4, 4))
				bitmap.Save(file);
			try
			{
				result = Edit(original, 2, editor =>
				{
					Dialogs.Field<NFileImageSelector>(editor, "m_ImageSelector").SelectedFileName = file;
					// Transparency 20 is read back as alpha 204, that is 255 * (100 - 20) / 100.
					Dialogs.Field<NHScrollBar>(editor, "TransparencyScrollBar").Value = 20;
				});
				NImageFillStyle image = Assert.IsType<NImageFillStyle>(result);
				Assert.Equal(file, image.FileName);
				Assert.Equal(204, image.Alpha);
			}
			finally
			{
				// The temporary image file is removed even when an assertion above fails.
				File.Delete(file);
			}

			result = Edit(original, 3, editor =>
			{
				SelectHatch(editor, HatchStyle.Cross);
				Dialogs.Field<NColorButton>(editor, "m_ForegroundColorButton").Color = Color.Blue;
			});
			NHatchFillStyle hatch = Assert.IsType<NHatchFillStyle>(result);
			Assert.Equal(HatchStyle.Cross, hatch.Style);
			Assert.Equal(Color.Blue.ToArgb(), hatch.ForegroundColor.ToArgb());
		}

		// A click on the fill button edits its fill and raises FillStyleChanged on OK.
		[Fact]
		public void FillButtonClickEditsTheFillAndRaisesTheEventOnOK()
		{
			using (NFillStyleButton button = new NFillStyleButton())
			{
				button.FillStyle = null;
				// Setting null gives the button a default color fill, not a null style.
				Assert.IsType<NColorFillStyle>(button.FillStyle);
				Image first = button.Image;
				int changes = 0;
				button.FillStyleChanged += delegate { changes++; };

				m_Dialogs.On<NStylePreviewEditor>(editor =>
				{
					NStyleEditorUC selector = Dialogs.Field<NStyleEditorUC>(editor, "m_StyleUserControl");
					selector.Style = new NHatchFillStyle(HatchStyle.DiagonalCross, Color.Red, Color.White);
					Dialogs.Click(editor, "OKButton");
				});
				button.PerformClick();
				m_Dialogs.Check();

				Assert.Equal(1, changes);
				NHatchFillStyle hatch = Assert.IsType<NHatchFillStyle>(button.FillStyle);
				Assert.Equal(HatchStyle.DiagonalCross, hatch.Style);
				// An accepted edit renders a new button image, so the first Image reference no
				// longer matches.
				Assert.NotSame(first, button.Image);
			}
		}

		// The preview of an image fill draws its image with its transparency: half red over the checkered background.
		[Fact]
		public void ImageFillPreviewShowsItsImage()
		{
			using (Bitmap red = new Bitmap(4, 4))
			using (NAppearanceStylePreviewUC preview = new NAppearanceStylePreviewUC())
			using (Bitmap shot = new Bitmap(preview.Width, preview.Height))
			{
				using (Graphics g = Graphics.FromImage(red))
					g.Clear(Color.Red);
				preview.Style = new NImageFillStyle(red, 128);
				preview.DrawToBitmap(shot, new Rectangle(0, 0, shot.Width, shot.Height));
				Color middle = shot.GetPixel(shot.Width / 2, shot.Height / 2);
				// Pure red would have green near 0. Green above 30, with red well above it, shows
				// the half-transparent image drawn over the background.
				Assert.True(middle.R > middle.G + 50 && middle.G > 30, middle.ToString());
			}
		}

		// Setting a style on the fill-type selector shows the editor of its kind, which keeps its values.
		[Fact]
		public void TheSelectorShowsTheEditorOfTheStylesKind()
		{
			using (NFillStyleEditorUC selector = new NFillStyleEditorUC())
			{
				selector.Style = new NGradientFillStyle(Nevron.GraphicsCore.GradientStyle.Vertical, GradientVariant.Variant1, Color.Red, Color.Blue);
				// A gradient style switches the combo to index 1, the gradient kind.
				Assert.Equal(1, Dialogs.Field<NComboBox>(selector, "m_StyleComboBox").SelectedIndex);
				NGradientFillStyle gradient = Assert.IsType<NGradientFillStyle>(selector.Style);
				Assert.Equal(Nevron.GraphicsCore.GradientStyle.Vertical, gradient.Style);
				Assert.Equal(Color.Blue.ToArgb(), gradient.EndColor.ToArgb());

				// null gives the default color fill
				selector.Style = null;
				Assert.IsType<NColorFillStyle>(selector.Style);
			}
		}
	}
}
