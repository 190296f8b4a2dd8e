using System;
using System.Drawing;
using System.Windows.Forms;
using Nevron.Editors;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
using Xunit;

namespace Nevron.Editors.Tests
{
	// The advanced-gradient fill and its material: the gradient-point dialog, the point canvas and the
	// material dialog.
	public class AdvancedGradientTests
	{
		readonly Dialogs m_Dialogs = new Dialogs();

		static T Field<T>(object obj, string name)
		{
			return Dialogs.Field<T>(obj, name);
		}

		static NAdvancedGradientFillStyle TwoPoints()
		{
			NAdvancedGradientFillStyle style = new NAdvancedGradientFillStyle();
			style.BackgroundColor = Color.Black;
			style.Points.Clear();
			style.Points.Add(new NAdvancedGradientPoint(Color.Blue, 10, 10, 0, 40, AGPointShape.Circle));
			style.Points.Add(new NAdvancedGradientPoint(Color.Yellow, 80, 70, 0, 40, AGPointShape.Rectangle));
			return style;
		}

		// The dialog opens on the last point; a point is added, set through the controls, and OK keeps it with the
		// alias and gallery flag.
		[Fact]
		public void GradientPointsAreEditedInTheDialogAndAccepted()
		{
			NAdvancedGradientFillStyle style = TwoPoints();
			NAdvancedGradientEditor dialog = new NAdvancedGradientEditor();
			dialog.AdvancedGradientDescription = style;
			dialog.Alias = "mine";
			m_Dialogs.On<NAdvancedGradientEditor>(d =>
			{
				Assert.Equal(Color.Yellow.ToArgb(), Field<NColorButton>(d, "nPointColorButton").Color.ToArgb());
				Assert.Equal(80m, Field<NNumericUpDown>(d, "PointXNumericUpDown").Value);
				Assert.Equal("mine", Field<NTextBox>(d, "AliasTextBox").Text);

				Dialogs.Click(d, "AddButton");
				Assert.Equal(2m, Field<NNumericUpDown>(d, "CurrentPointNumericUpDown").Value);
				Field<NColorButton>(d, "nPointColorButton").Color = Color.Red;
				Field<NNumericUpDown>(d, "PointXNumericUpDown").Value = 20;
				Field<NNumericUpDown>(d, "PointYNumericUpDown").Value = 30;
				Field<NNumericUpDown>(d, "IntensityNumericUpDown").Value = 60;
				Field<NComboBox>(d, "PointStyleComboBox").SelectedIndex = (int)AGPointShape.Rhombus;
				Field<NColorButton>(d, "nBackgroundColorButton").Color = Color.Navy;
				Field<NTextBox>(d, "AliasTextBox").Text = "edited";
				Field<NCheckBox>(d, "StoreInGalleryCheckBox").Checked = true;
				Dialogs.Click(d, "ButtonOK");
			});
			Assert.Equal(DialogResult.OK, dialog.ShowDialog());
			m_Dialogs.Check();

			Assert.Same(style, dialog.AdvancedGradientDescription);
			Assert.Equal(3, style.Points.Count);
			NAdvancedGradientPoint added = (NAdvancedGradientPoint)style.Points[2];
			Assert.Equal(Color.Red.ToArgb(), added.Color.ToArgb());
			Assert.Equal(20f, added.X);
			Assert.Equal(30f, added.Y);
			Assert.Equal(60f, added.Intensity);
			Assert.Equal(AGPointShape.Rhombus, added.Shape);
			Assert.Equal(Color.Navy.ToArgb(), style.BackgroundColor.ToArgb());
			Assert.Equal("edited", dialog.Alias);
			Assert.True(dialog.StoreInGallery);
			Assert.Equal(Color.Yellow.ToArgb(), ((NAdvancedGradientPoint)style.Points[1]).Color.ToArgb());
		}

		// Delete removes the point the dialog shows (the active one), and with no points left the point controls
		// and Delete are disabled; Cancel leaves the alias the caller set.
		[Fact]
		public void DeleteRemovesTheShownPointAndDisablesAtTheEnd()
		{
			NAdvancedGradientFillStyle style = TwoPoints();
			NAdvancedGradientEditor dialog = new NAdvancedGradientEditor();
			dialog.AdvancedGradientDescription = style;
			dialog.Alias = "kept";
			m_Dialogs.On<NAdvancedGradientEditor>(d =>
			{
				Dialogs.Click(d, "DeleteButton");
				Assert.Single(style.Points);
				Assert.Equal(Color.Blue.ToArgb(), ((NAdvancedGradientPoint)style.Points[0]).Color.ToArgb());
				Assert.Equal(Color.Blue.ToArgb(), Field<NColorButton>(d, "nPointColorButton").Color.ToArgb());

				Dialogs.Click(d, "DeleteButton");
				Assert.Empty(style.Points);
				Assert.False(Field<NButton>(d, "DeleteButton").Enabled);
				Assert.False(Field<NNumericUpDown>(d, "IntensityNumericUpDown").Enabled);
				Field<NTextBox>(d, "AliasTextBox").Text = "changed";
				Dialogs.Click(d, "ButtonCancel");
			});
			Assert.Equal(DialogResult.Cancel, dialog.ShowDialog());
			m_Dialogs.Check();
			Assert.Equal("kept", dialog.Alias);
		}

		// Opening the dialog on a point with fractions and cancelling leaves the point as it was.
		[Fact]
		public void CancelLeavesAFractionalPointAsItWas()
		{
			NAdvancedGradientFillStyle style = TwoPoints();
			style.Points[1] = new NAdvancedGradientPoint(Color.Yellow, 80.5f, 70.5f, 0, 40.5f, AGPointShape.Rectangle);
			style.BackgroundColor = Color.Navy;
			NAdvancedGradientEditor dialog = new NAdvancedGradientEditor();
			dialog.AdvancedGradientDescription = style;
			m_Dialogs.On<NAdvancedGradientEditor>(d => Dialogs.Click(d, "ButtonCancel"));
			Assert.Equal(DialogResult.Cancel, dialog.ShowDialog());
			m_Dialogs.Check();
			NAdvancedGradientPoint point = (NAdvancedGradientPoint)style.Points[1];
			Assert.Equal(new[] { 80.5f, 70.5f, 40.5f }, new[] { point.X, point.Y, point.Intensity });
		}

		// The canvas shows the rendered gradient: at a point that is not active its own colour lies under the
		// point's marker, mapped from percent to the paint area; a click near a point makes it the active one.
		[Fact]
		public void CanvasShowsEachPointsColourAtItsPositionAndPicksPointsByClick()
		{
			NAdvancedGradientFillStyle style = TwoPoints();
			using (Form host = new Form())
			{
				NAGEditorUC canvas = new NAGEditorUC();
				canvas.Size = new Size(210, 210);
				canvas.AdvancedGradientDescription = style;
				canvas.ActivePointIndex = 1;
				int changes = 0;
				canvas.GradientChanged += delegate { changes++; };
				host.Controls.Add(canvas);
				host.Show();
				Application.DoEvents();

				// paint area: x 11..209, y 11..209 (rulers 10 px, border 1 px), 198 px wide
				using (Bitmap shot = new Bitmap(canvas.Width, canvas.Height))
				{
					canvas.DrawToBitmap(shot, new Rectangle(0, 0, shot.Width, shot.Height));
					Color blue = shot.GetPixel(11 + (int)(10 * 198 / 100f + 0.5f), 11 + (int)(10 * 198 / 100f + 0.5f));
					Assert.True(blue.B > 200 && blue.R < 40 && blue.G < 40, blue.ToString());
					Color far = shot.GetPixel(20, 200);
					Assert.True(far.R < 40 && far.B < 40, far.ToString());
				}

				MouseEventArgs down = new MouseEventArgs(MouseButtons.Left, 1, 11 + 20, 11 + 20, 0);
				typeof(Control).GetMethod("OnMouseDown", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(canvas, new object[] { down });
				Assert.Equal(0, canvas.ActivePointIndex);
				Assert.Same(style.Points[0], canvas.ActivePoint);
				Assert.Equal(1, changes);
				host.Close();
			}
		}

		// Deleting shifts the active index down with the points after it; deleting the first point while it is
		// active selects the last one; with no points there is no active point.
		[Fact]
		public void DeletingPointsKeepsTheActivePoint()
		{
			NAGEditorUC canvas = new NAGEditorUC();
			NAdvancedGradientFillStyle style = TwoPoints();
			style.Points.Add(new NAdvancedGradientPoint(Color.Green, 50, 50, 0, 30, AGPointShape.Circle));
			canvas.AdvancedGradientDescription = style;
			canvas.CreateControl();

			canvas.ActivePointIndex = 2;
			canvas.DeletePoint(0);
			Assert.Equal(1, canvas.ActivePointIndex);
			Assert.Equal(Color.Green.ToArgb(), canvas.ActivePoint.Color.ToArgb());

			canvas.ActivePointIndex = 0;
			canvas.DeletePoint(0);
			Assert.Equal(0, canvas.ActivePointIndex);
			Assert.Equal(Color.Green.ToArgb(), canvas.ActivePoint.Color.ToArgb());

			canvas.DeletePoint(5);
			Assert.Single(style.Points);
			canvas.DeletePoint(0);
			Assert.Equal(-1, canvas.ActivePointIndex);
			Assert.Null(canvas.ActivePoint);
			canvas.Dispose();
		}

		// A gallery item writes its gradient and alias as one line and reads them back; a line that ends inside
		// the points is refused.
		[Fact]
		public void GalleryItemKeepsTheGradientAndAliasThroughItsDescription()
		{
			NAdvancedGradientFillStyle style = TwoPoints();
			style.BackgroundColor = Color.FromArgb(128, 10, 20, 30);
			string text = new NAdvancedGradientStyleItem(style, "dusk").ToDescriptionString();

			NAdvancedGradientStyleItem read = new NAdvancedGradientStyleItem();
			Assert.True(read.FromDescriptionString(text));
			Assert.Equal("dusk", read.Alias);
			NAdvancedGradientFillStyle back = read.AdvancedGradientDescription;
			Assert.Equal(style.BackgroundColor.ToArgb(), back.BackgroundColor.ToArgb());
			Assert.Equal(2, back.Points.Count);
			NAdvancedGradientPoint second = (NAdvancedGradientPoint)back.Points[1];
			Assert.Equal(Color.Yellow.ToArgb(), second.Color.ToArgb());
			Assert.Equal(80f, second.X);
			Assert.Equal(70f, second.Y);
			Assert.Equal(AGPointShape.Rectangle, second.Shape);

			Assert.False(new NAdvancedGradientStyleItem().FromDescriptionString(text.Substring(0, text.IndexOf(';', text.IndexOf(';', text.IndexOf(';') + 1) + 1))));
		}

		// A selector panel shows a see-through gradient as an opaque swatch without changing the gradient it
		// holds; SetAlpha changes the gradient's background alpha.
		[Fact]
		public void PanelShowsAnOpaqueSwatchAndSetAlphaChangesTheGradient()
		{
			NAdvancedGradientFillStyle style = new NAdvancedGradientFillStyle();
			style.Points.Clear();
			style.BackgroundColor = Color.FromArgb(0, Color.Red);
			NImageSelector selector = new NImageSelector(new Size(40, 40), new Size(2, 2), LayoutStrategy.lsHorizontalOverflow);
			selector.Size = new Size(100, 50);
			NAdvancedGradientImageItem item = new NAdvancedGradientImageItem(selector, 4, style);
			selector.AddPanel(item);

			using (Bitmap shot = new Bitmap(selector.Width, selector.Height))
			{
				selector.DrawToBitmap(shot, new Rectangle(0, 0, shot.Width, shot.Height));
				Rectangle position = item.Position;
				Color middle = shot.GetPixel(position.X + position.Width / 2, position.Y + position.Height / 2);
				Assert.Equal(Color.Red.ToArgb(), middle.ToArgb());
			}
			Assert.Equal(0, style.BackgroundColor.A);

			item.SetAlpha(128);
			Assert.Equal(128, style.BackgroundColor.A);
			Assert.Equal(Color.Red.R, style.BackgroundColor.R);
			selector.Dispose();
		}

		// The material dialog shows the material it is given and OK gives a new one with the edited colours and
		// shininess.
		[Fact]
		public void MaterialIsEditedInItsDialog()
		{
			NMaterialStyle material = new NMaterialStyle();
			material.Diffuse.Color = Color.Orange;
			material.Shininess = 20;
			NMaterialStyleEditor dialog = new NMaterialStyleEditor();
			dialog.MaterialStyle = material;
			m_Dialogs.On<NMaterialStyleEditor>(d =>
			{
				Assert.Equal(Color.Orange.ToArgb(), Field<NColorButton>(d, "DiffuseColorButton").Color.ToArgb());
				Field<NColorButton>(d, "SpecularColorButton").Color = Color.White;
				Field<NNumericUpDown>(d, "ShininessNumericUpDown").Value = 90;
				Dialogs.Click(d, "OKButton");
			});
			Assert.Equal(DialogResult.OK, dialog.ShowDialog());
			m_Dialogs.Check();
			NMaterialStyle result = dialog.MaterialStyle;
			Assert.NotSame(material, result);
			Assert.Equal(Color.Orange.ToArgb(), result.Diffuse.Color.ToArgb());
			Assert.Equal(Color.White.ToArgb(), result.Specular.Color.ToArgb());
			Assert.Equal(90f, result.Shininess);
			Assert.Equal(20f, material.Shininess);
		}
	}
}
