using System;
using System.Collections;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Nevron.Editors;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
using Xunit;

namespace Nevron.Editors.Tests
{
	// The advanced-gradient fill: chosen in the fill dialog's advanced gradient editor, from the predefined
	// schemes or the user's own gradients, which its toolbar edits.
	public class AdvancedGradientFillTests
	{
		readonly Dialogs m_Dialogs = new Dialogs();

		static T Field<T>(object obj, string name)
		{
			return Dialogs.Field<T>(obj, name);
		}

		static void Command(NAdvancedGradientFillStyleUC editor, string command)
		{
			typeof(NAdvancedGradientFillStyleUC).GetMethod("OnToolbarCommandClick", BindingFlags.Instance | BindingFlags.NonPublic)
				.Invoke(editor, new object[] { null, new CommandEventArgs(Field<NCommand>(editor, command)) });
		}

		static NAdvancedGradientFillStyle TwoPoints()
		{
			NAdvancedGradientFillStyle style = new NAdvancedGradientFillStyle();
			style.Points.Clear();
			style.Points.Add(new NAdvancedGradientPoint(Color.Blue, 10, 10, 0, 40, AGPointShape.Circle));
			style.Points.Add(new NAdvancedGradientPoint(Color.Yellow, 80, 70, 0, 40, AGPointShape.Rectangle));
			return style;
		}

		// The fill dialog opens on an advanced gradient; a predefined one of another scheme is picked and OK
		// gives it.
		[Fact]
		public void AdvancedGradientFillIsPickedInTheFillDialog()
		{
			NAdvancedGradientFillStyle original = TwoPoints();
			m_Dialogs.On<NStylePreviewEditor>(editor =>
			{
				NStyleEditorUC selector = Field<NStyleEditorUC>(editor, "m_StyleUserControl");
				Assert.Equal(4, Field<NComboBox>(selector, "m_StyleComboBox").SelectedIndex);
				NAdvancedGradientFillStyleUC gradients = Assert.IsType<NAdvancedGradientFillStyleUC>(((NTypeSelectorInfo)Field<ArrayList>(selector, "TypeSelectorInfos")[4]).Editor);
				Assert.Equal(original, gradients.Style);

				Field<NComboBox>(gradients, "m_PredefinedAGComboBox").SelectedIndex = 1 + (int)AdvancedGradientScheme.Fire1;
				Field<NAdvancedGradientSelector>(gradients, "m_ImageSelector").SelectedPanelIndex = 11;
				Dialogs.Click(editor, "OKButton");
			});
			NFillStyle result;
			bool accepted = NFillStyleTypeEditor.Edit(original, out result);
			m_Dialogs.Check();
			Assert.True(accepted);

			Assert.Equal(new NAdvancedGradientFillStyle(AdvancedGradientScheme.Fire1, 11), Assert.IsType<NAdvancedGradientFillStyle>(result));
			Assert.Equal(2, original.Points.Count);
		}

		// A scheme fills the selector with its 15 gradients, each with points of its own; New copies the selected
		// one into the user's gradients, which the custom list then shows.
		[Fact]
		public void SchemesGiveFifteenGradientsAndNewCopiesOneToTheCustomList()
		{
			using (NAdvancedGradientFillStyleUC editor = new NAdvancedGradientFillStyleUC())
			{
				NAdvancedGradientSelector selector = Field<NAdvancedGradientSelector>(editor, "m_ImageSelector");
				int custom = selector.CustomAdvancedGradients.Count;
				Field<NComboBox>(editor, "m_PredefinedAGComboBox").SelectedIndex = 1 + (int)AdvancedGradientScheme.Ocean2;
				Assert.Equal(15, selector.Panels.Count);
				for (int i = 0; i < 15; i++)
				{
					NAdvancedGradientFillStyle gradient = ((NAdvancedGradientImageItem)selector.Panels[i]).AdvancedGradientDescription;
					Assert.NotEmpty(gradient.Points);
					if (i > 0)
						Assert.NotEqual(((NAdvancedGradientImageItem)selector.Panels[i - 1]).AdvancedGradientDescription, gradient);
				}

				selector.SelectedPanelIndex = 4;
				NAdvancedGradientFillStyle picked = (NAdvancedGradientFillStyle)editor.Style;
				Command(editor, "m_Command_New");
				Assert.Equal(15, selector.Panels.Count);
				Assert.Equal(custom + 1, selector.CustomAdvancedGradients.Count);

				Field<NComboBox>(editor, "m_PredefinedAGComboBox").SelectedIndex = 0;
				Assert.Equal(custom + 1, selector.Panels.Count);
				Assert.Equal(picked, ((NAdvancedGradientImageItem)selector.Panels[custom]).AdvancedGradientDescription);
			}
		}

		// Edit opens the point dialog on a copy of the selected gradient: Cancel leaves the gradient as it was,
		// OK puts the edited one and its alias in place.
		[Fact]
		public void EditWorksOnACopyThatOnlyOKKeeps()
		{
			using (NAdvancedGradientFillStyleUC editor = new NAdvancedGradientFillStyleUC())
			{
				editor.Style = TwoPoints();
				m_Dialogs.On<NAdvancedGradientEditor>(d =>
				{
					Dialogs.Click(d, "DeleteButton");
					Assert.Single(d.AdvancedGradientDescription.Points);
					Dialogs.Click(d, "ButtonCancel");
				});
				Command(editor, "m_Command_Edit");
				m_Dialogs.Check();
				Assert.Equal(TwoPoints(), editor.Style);

				m_Dialogs.On<NAdvancedGradientEditor>(d =>
				{
					Dialogs.Click(d, "AddButton");
					Field<NTextBox>(d, "AliasTextBox").Text = "three";
					Dialogs.Click(d, "ButtonOK");
				});
				Command(editor, "m_Command_Edit");
				m_Dialogs.Check();
				Assert.Equal(3, ((NAdvancedGradientFillStyle)editor.Style).Points.Count);
				Assert.Equal("three", Field<NTextBox>(editor, "m_AGAliasLabel").Text);
			}
		}
		// Material... opens the material dialog on the fill's material; OK puts the edited one on the fill.
		[Fact]
		public void MaterialButtonEditsTheFillsMaterial()
		{
			using (NAdvancedGradientFillStyleUC editor = new NAdvancedGradientFillStyleUC())
			{
				NAdvancedGradientFillStyle style = TwoPoints();
				style.m_MaterialStyle.Shininess = 10;
				editor.Style = style;
				m_Dialogs.On<NMaterialStyleEditor>(d =>
				{
					Assert.Equal(10m, Field<NNumericUpDown>(d, "ShininessNumericUpDown").Value);
					Field<NColorButton>(d, "EmissiveColorButton").Color = Color.Green;
					Dialogs.Click(d, "OKButton");
				});
				Field<NButton>(editor, "m_MaterialButton").PerformClick();
				m_Dialogs.Check();
				NMaterialStyle material = ((NFillStyle)editor.Style).m_MaterialStyle;
				Assert.Equal(Color.Green.ToArgb(), material.Emissive.Color.ToArgb());
				Assert.Equal(10f, material.Shininess);
			}
		}
	}
}
