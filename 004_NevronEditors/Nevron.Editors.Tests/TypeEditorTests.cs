using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Nevron.Dom;
using Nevron.Editors;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
using Xunit;

namespace Nevron.Editors.Tests
{
	public class TypeEditorTests
	{
		readonly Dialogs m_Dialogs = new Dialogs();

		static T Field<T>(object obj, string name)
		{
			return Dialogs.Field<T>(obj, name);
		}

		// the sub-editor of a type selector editor (value formatter: 0 numeric, 1 date/time), chosen in its combo box
		static NStyleEditorUC ChooseType(NStyleEditorUC selector, int index)
		{
			Field<NComboBox>(selector, "m_StyleComboBox").SelectedIndex = index;
			return ((NTypeSelectorInfo)Field<ArrayList>(selector, "TypeSelectorInfos")[index]).Editor;
		}

		static void SetCultureAndFormat(NStyleEditorUC formatterEditor, string culture, string format)
		{
			NComboBox cultures = Field<NComboBox>(formatterEditor, "CultureInfoComboBox");
			cultures.Text = new CultureInfo(culture).DisplayName;
			Assert.True(cultures.SelectedIndex > 0);
			Field<TextBox>(formatterEditor, "FormatSpecifierTextBox").Text = format;
		}

		// The value formatter editor (a dialog without preview) edits a numeric formatter's culture and format.
		[Fact]
		public void NumericFormatterIsEditedWithACultureInItsDialog()
		{
			NNumericValueFormatter original = new NNumericValueFormatter();
			original.FormatSpecifier = "G";
			m_Dialogs.On<NStyleEditor>(editor =>
			{
				Assert.Equal("Value Formatter Editor", editor.Text);
				NStyleEditorUC selector = Field<NStyleEditorUC>(editor, "m_StyleUserControl");
				Assert.IsType<NValueFormatterEditorUC>(selector);
				SetCultureAndFormat(ChooseType(selector, 0), "de-DE", "N2");
				Dialogs.Click(editor, "OKButton");
			});
			NValueFormatter result;
			Assert.True(NValueFormatterTypeEditor.Edit(original, out result));
			m_Dialogs.Check();
			Assert.IsType<NNumericValueFormatter>(result);
			Assert.Equal(1234.5.ToString("N2", new CultureInfo("de-DE")), result.FormatValue(1234.5));
			Assert.Equal("G", original.FormatSpecifier);
		}

		// A font style is edited in the dialog without a preview: OK gives the new name and size, Cancel the old style.
		[Fact]
		public void FontStyleIsEditedInItsDialog()
		{
			NFontStyle original = new NFontStyle("Arial", 9);
			string serif = FontFamily.GenericSerif.Name;
			m_Dialogs.On<NStyleEditor>(editor =>
			{
				NStyleEditorUC control = Field<NStyleEditorUC>(editor, "m_StyleUserControl");
				Field<NComboBox>(control, "m_FontNameComboBox").SelectedItem = serif;
				Field<NNumericUpDown>(control, "m_SizeNumericUpDown").Value = 20;
				Dialogs.Click(editor, "OKButton");
			});
			NFontStyle result;
			Assert.True(NFontStyleTypeEditor.Edit(original, out result));
			m_Dialogs.Check();
			Assert.Equal(serif, result.Name);
			Assert.Equal(20f, result.EmSize.Value);

			m_Dialogs.On<NStyleEditor>(editor => Dialogs.Click(editor, "CloseButton"));
			Assert.Same(original, new NFontStyleTypeEditor().EditValue(null, null, original));
			m_Dialogs.Check();
		}

		// The formatter type is chosen in the dialog: a date/time formatter formats an OLE date in its culture.
		[Fact]
		public void DateTimeFormatterIsChosenInTheDialog()
		{
			m_Dialogs.On<NStyleEditor>(editor =>
			{
				NStyleEditorUC selector = Field<NStyleEditorUC>(editor, "m_StyleUserControl");
				SetCultureAndFormat(ChooseType(selector, 1), "fr-FR", "D");
				Dialogs.Click(editor, "OKButton");
			});
			NValueFormatter result;
			Assert.True(NValueFormatterTypeEditor.Edit(new NNumericValueFormatter(), out result));
			m_Dialogs.Check();
			DateTime date = new DateTime(2024, 3, 5);
			Assert.IsType<NDateTimeValueFormatter>(result);
			Assert.Equal(date.ToString("D", new CultureInfo("fr-FR")), result.FormatValue(date.ToOADate()));
		}

		// The formatter editor's culture rules: a style read back is a new formatter with a copy of the culture;
		// the "(Default)" entry stands for the current culture; a null style is refused.
		[Fact]
		public void FormatterEditorKeepsTheCultureAndFormat()
		{
			using (NNumericValueFormatterEditorUC editor = new NNumericValueFormatterEditorUC())
			{
				NNumericValueFormatter formatter = new NNumericValueFormatter();
				formatter.CultureInfo = new CultureInfo("ja-JP");
				formatter.FormatSpecifier = "C";
				editor.Style = formatter;
				NValueFormatter read = (NValueFormatter)editor.Style;
				Assert.NotSame(formatter, read);
				Assert.Equal("ja-JP", read.CultureInfo.Name);
				Assert.NotSame(formatter.CultureInfo, read.CultureInfo);
				Assert.Equal("C", read.FormatSpecifier);

				Field<NComboBox>(editor, "CultureInfoComboBox").SelectedIndex = 0;
				Assert.Equal(CultureInfo.CurrentCulture.Name, ((NValueFormatter)editor.Style).CultureInfo.Name);

				Assert.Throws<ArgumentNullException>(() => editor.Style = null);
			}
		}

		// The line pattern of a stroke is edited in the stroke editor: a custom pattern cell by cell,
		// with a factor; the pen draws it dashed.
		[Fact]
		public void StrokePatternIsEditedInTheStrokeDialog()
		{
			NStrokeStyle original = new NStrokeStyle(2, Color.Blue);
			m_Dialogs.On<NStylePreviewEditor>(editor =>
			{
				NStyleEditorUC control = Field<NStyleEditorUC>(editor, "m_StyleUserControl");
				Assert.IsType<NStrokeStyleEditorUC>(control);
				Field<RadioButton>(control, "CustomRadioButton").Checked = true;
				NLinePatternImageSelector selector = Field<NLinePatternImageSelector>(control, "LinePatternSelector");
				Assert.Equal(0xFFFF, selector.LinePattern);
				for (int i = 4; i < 8; i++)
					selector.TogglePanel(i);
				Field<NumericUpDown>(control, "FactorUpDown").Value = 3;
				Dialogs.Click(editor, "OKButton");
			});
			NStrokeStyle result;
			Assert.True(NStrokeStyleTypeEditor.Edit(original, out result));
			m_Dialogs.Check();
			Assert.Equal((LinePattern)0xFF0F, result.Pattern);
			Assert.Equal(3, result.Factor);
			Assert.Equal(Color.Blue.ToArgb(), result.Color.ToArgb());
			Assert.Equal(LinePattern.DashStyleSolid, original.Pattern);
			using (Pen pen = result.CreatePen(new NLengthConverter(new NResolution(96, 96))))
				Assert.Equal(System.Drawing.Drawing2D.DashStyle.Custom, pen.DashStyle);
		}

		// The stroke editor shows a predefined pattern on its dash style button and any other as custom cells;
		// a pattern that makes no pen gives back the last valid style.
		[Fact]
		public void StrokeEditorTellsPredefinedFromCustomPatterns()
		{
			using (NStrokeStyleEditorUC editor = new NStrokeStyleEditorUC())
			{
				NStrokeStyle stroke = new NStrokeStyle();
				stroke.Pattern = LinePattern.DashStyleDot;
				editor.Style = stroke;
				Assert.True(Field<RadioButton>(editor, "PredefinedRadioButton").Checked);
				NDashStyleButton button = Field<NDashStyleButton>(editor, "PredefinedDashStyleButton");
				Assert.Equal(LinePattern.DashStyleDot, button.LinePattern);

				button.LinePattern = LinePattern.DashStyleDashDot;
				Assert.Equal(LinePattern.DashStyleDashDot, ((NStrokeStyle)editor.Style).Pattern);

				stroke.Pattern = (LinePattern)0x0F0F;
				editor.Style = stroke;
				Assert.True(Field<RadioButton>(editor, "CustomRadioButton").Checked);
				NLinePatternImageSelector selector = Field<NLinePatternImageSelector>(editor, "LinePatternSelector");
				Assert.Equal(0x0F0F, selector.LinePattern);
				Assert.Equal((LinePattern)0x0F0F, ((NStrokeStyle)editor.Style).Pattern);

				// all cells cleared: no pen can be made, the last valid pattern comes back
				selector.LinePattern = 0;
				Assert.Equal((LinePattern)0x0F0F, ((NStrokeStyle)editor.Style).Pattern);
				Assert.Equal(0x0F0F, selector.LinePattern);
			}
		}

		// The line style type editor edits a copy of the value in its property grid dialog; Cancel keeps it.
		[Fact]
		public void LineStyleIsEditedInItsPropertyGridDialog()
		{
			NGlobalLineStyleTypeEditor typeEditor = new NGlobalLineStyleTypeEditor();
			Assert.Equal(System.Drawing.Design.UITypeEditorEditStyle.Modal, typeEditor.GetEditStyle(null));
			NStrokeStyle original = new NStrokeStyle();
			m_Dialogs.On<NGlobalLineStyleEditorForm>(form =>
			{
				object edited = Field<PropertyGrid>(form, "PropertyGrid").SelectedObject;
				Assert.NotSame(original, edited);
				TypeDescriptor.GetProperties(edited)["Pattern"].SetValue(edited, LinePattern.DashStyleDash);
				Dialogs.Click(form, "OKButton");
			});
			NStrokeStyle result = (NStrokeStyle)typeEditor.EditValue(null, null, original);
			m_Dialogs.Check();
			Assert.Equal(LinePattern.DashStyleDash, result.Pattern);
			Assert.Equal(LinePattern.DashStyleSolid, original.Pattern);

			m_Dialogs.On<NGlobalLineStyleEditorForm>(form => Dialogs.Click(form, "CloseButton"));
			Assert.Same(original, typeEditor.EditValue(null, null, original));
		}

		// As a property grid editor the interactivity style is painted as a white stripe of attribute icons,
		// clipped to the cell when the icons don't fit.
		[Fact]
		public void InteractivityStyleIsPaintedAsAStripeInItsCell()
		{
			NInteractivityStyle style = new NInteractivityStyle();
			style.InteractivityAttributes.Add(new NTooltipAttribute());
			style.InteractivityAttributes.Add(new NCursorAttribute());
			style.InteractivityAttributes.Add(new NUrlLinkAttribute());
			using (NInteractivityStyleTypeEditor typeEditor = new NInteractivityStyleTypeEditor())
			using (Bitmap bitmap = new Bitmap(60, 20))
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				Assert.True(typeEditor.GetPaintValueSupported(null));
				g.Clear(Color.Red);
				typeEditor.PaintValue(new System.Drawing.Design.PaintValueEventArgs(null, style, g, new Rectangle(10, 2, 30, 16)));
				Assert.Equal(Color.White.ToArgb(), bitmap.GetPixel(10, 2).ToArgb());
				Assert.Equal(Color.Red.ToArgb(), bitmap.GetPixel(45, 10).ToArgb());
				Assert.Equal(Color.Red.ToArgb(), bitmap.GetPixel(5, 10).ToArgb());
			}
		}

		// in the type list dialog of an "add" command (NCreateObjectInstanceForm), the given type is chosen
		// and accepted; the dialog class is looked up by name, as it comes with the DOM editors' part
		void OnCreateInstance(Type type)
		{
			Type formType = typeof(NStyleEditor).Assembly.GetType("Nevron.Editors.NCreateObjectInstanceForm", true);
			Action<Form> action = form =>
			{
				NListBox types = Field<NListBox>(form, "AvailableTypesListBox");
				for (int i = 0; i < types.Items.Count; i++)
					if ((Type)types.Items[i].Tag == type)
						types.SelectedIndex = i;
				Dialogs.Click(form, "OKButton");
			};
			typeof(Dialogs).GetMethod("On").MakeGenericMethod(formType).Invoke(m_Dialogs, new object[] { action });
		}

		// the editor control the style registry gives for a style type
		static NStyleEditorUC CreateEditor(Type styleType)
		{
			return NStyleInfoCollection.Instance.FindStyleInfoForType(styleType, null).CreateStyleUserControl();
		}

		static void ClickToolBarButton(NStyleEditorUC control, string toolBar, string button)
		{
			ToolBar bar = Field<ToolBar>(control, toolBar);
			typeof(ToolBar).GetMethod("OnButtonClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
				.Invoke(bar, new object[] { new ToolBarButtonClickEventArgs(Field<ToolBarButton>(control, button)) });
		}

		// A tooltip attribute is added to an interactivity style in its dialog and set in the property grid.
		[Fact]
		public void TooltipIsAddedToAnInteractivityStyleInItsDialog()
		{
			NInteractivityStyle original = new NInteractivityStyle();
			original.InteractivityAttributes.Add(new NCursorAttribute());
			m_Dialogs.On<NStyleEditor>(editor =>
			{
				Assert.Equal("Interactivity Style Editor", editor.Text);
				NStyleEditorUC control = Field<NStyleEditorUC>(editor, "m_StyleUserControl");
				Assert.Equal("NInteractivityStyleEditorUC", control.GetType().Name);
				OnCreateInstance(typeof(NTooltipAttribute));
				Field<NCommand>(control, "m_AddCommand").PerformClick();
				m_Dialogs.Check();
				NTooltipAttribute tooltip = Assert.IsType<NTooltipAttribute>(Field<PropertyGrid>(control, "PropertyGrid").SelectedObject);
				tooltip.Text = "Sales";
				Dialogs.Click(editor, "OKButton");
			});
			NInteractivityStyle result;
			Assert.True(NInteractivityStyleTypeEditor.Edit(original, out result));
			m_Dialogs.Check();
			Assert.Equal(2, result.InteractivityAttributes.Count);
			Assert.IsType<NCursorAttribute>(result.InteractivityAttributes[0]);
			Assert.Equal("Sales", ((NTooltipAttribute)result.InteractivityAttributes[1]).Text);
			Assert.Single(original.InteractivityAttributes);
		}

		// The interactivity editor keeps the list and the attributes in step when they are moved and removed.
		[Fact]
		public void InteractivityEditorMovesAndRemovesAttributes()
		{
			using (NStyleEditorUC editor = CreateEditor(typeof(NInteractivityStyle)))
			{
				NInteractivityStyle style = new NInteractivityStyle();
				NTooltipAttribute tooltip = new NTooltipAttribute();
				tooltip.Text = "a";
				style.InteractivityAttributes.Add(tooltip);
				style.InteractivityAttributes.Add(new NUrlLinkAttribute());
				editor.Style = style;
				NListBox list = Field<NListBox>(editor, "InteractivityAttributesListBox");
				Assert.Equal("Tooltip", list.Items[0].Text);
				Assert.False(Field<NCommand>(editor, "m_UpCommand").Enabled);

				list.SelectedIndex = 1;
				Field<NCommand>(editor, "m_UpCommand").PerformClick();
				NInteractivityAttributeCollection moved = ((NInteractivityStyle)editor.Style).InteractivityAttributes;
				Assert.IsType<NUrlLinkAttribute>(moved[0]);
				Assert.Equal("a", ((NTooltipAttribute)moved[1]).Text);
				Assert.NotSame(tooltip, moved[1]);
				Assert.Equal("Url link", list.Items[0].Text);
				Assert.Equal(0, list.SelectedIndex);

				Field<NCommand>(editor, "m_RemoveCommand").PerformClick();
				Field<NCommand>(editor, "m_RemoveCommand").PerformClick();
				Assert.Empty(((NInteractivityStyle)editor.Style).InteractivityAttributes);
				Assert.False(Field<NCommand>(editor, "m_RemoveCommand").Enabled);
			}
		}

		// New also works in an interactivity editor that was given no style yet.
		[Fact]
		public void InteractivityEditorAddsBeforeAnyStyleIsSet()
		{
			using (NStyleEditorUC editor = CreateEditor(typeof(NInteractivityStyle)))
			{
				OnCreateInstance(typeof(NCursorAttribute));
				Field<NCommand>(editor, "m_AddCommand").PerformClick();
				m_Dialogs.Check();
				Assert.IsType<NCursorAttribute>(Assert.Single(((NInteractivityStyle)editor.Style).InteractivityAttributes));
			}
		}

		// An image filter is added to an image filters style in its dialog and moved before the first.
		[Fact]
		public void ImageFilterIsAddedInTheImageFiltersDialog()
		{
			NImageFiltersStyle original = new NImageFiltersStyle();
			NBlurImageFilter blur = new NBlurImageFilter();
			blur.Radius = 4;
			original.Filters.Add(blur);
			m_Dialogs.On<NStyleEditor>(editor =>
			{
				NStyleEditorUC control = Field<NStyleEditorUC>(editor, "m_StyleUserControl");
				Assert.Equal("NImageFiltersStyleEditorUC", control.GetType().Name);
				OnCreateInstance(typeof(NGlowImageFilter));
				ClickToolBarButton(control, "m_FiltersToolBar", "m_AddButton");
				m_Dialogs.Check();
				ClickToolBarButton(control, "m_FiltersToolBar", "m_MoveUpButton");
				Dialogs.Click(editor, "OKButton");
			});
			NImageFiltersStyle result;
			Assert.True(NImageFiltersStyleTypeEditor.Edit(original, out result));
			m_Dialogs.Check();
			Assert.Equal(2, result.Filters.Count);
			Assert.IsType<NGlowImageFilter>(result.Filters[0]);
			Assert.Equal(4, ((NBlurImageFilter)result.Filters[1]).Radius);
			Assert.Single(original.Filters);
		}

		// The image filters editor gives no style once every filter is deleted; the buttons follow the selection.
		[Fact]
		public void ImageFiltersEditorWithoutFiltersGivesNoStyle()
		{
			using (Form host = new Form())
			using (NStyleEditorUC editor = CreateEditor(typeof(NImageFiltersStyle)))
			{
				// the filter list tells its selection once it is shown
				host.Controls.Add(editor);
				host.Show();
				NImageFiltersStyle style = new NImageFiltersStyle();
				style.Filters.Add(new NBlurImageFilter());
				style.Filters.Add(new NLightingImageFilter());
				editor.Style = style;
				Assert.False(Field<ToolBarButton>(editor, "m_MoveUpButton").Enabled);
				Assert.True(Field<ToolBarButton>(editor, "m_MoveDownButton").Enabled);

				ClickToolBarButton(editor, "m_FiltersToolBar", "m_DeleteButton");
				Assert.IsType<NLightingImageFilter>(((NImageFiltersStyle)editor.Style).Filters[0]);
				ClickToolBarButton(editor, "m_FiltersToolBar", "m_DeleteButton");
				Assert.Null(editor.Style);
				Assert.False(Field<ToolBarButton>(editor, "m_DeleteButton").Enabled);
			}
		}
	}
}
