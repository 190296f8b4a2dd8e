/*
 * A WinForms user control that edits a text style by mirroring its parts across two tab pages.
 * Font and string-format settings go to nested style editors, and the offset goes to a point
 * editor. Orientation, text format and tab settings use plain controls. Each control's change
 * event is routed to OnStyleChanged. The Style getter builds a new NTextStyle from the controls,
 * and the setter spreads a given style back into them while m_bUpdating is raised.
 */
#region Using directives

using System;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;

using Nevron.GraphicsCore;
using Nevron.Dom;
using Nevron.UI.WinForm.Controls;

#endregion

namespace Nevron.Editors
{
	public class NTextStyleEditorUC : NCompositeStyleEditorUC
	{
		#region Constructors

		public NTextStyleEditorUC()
		{
			InitializeComponent();

			// Enum.GetNames orders names by underlying value, and Style casts SelectedIndex
			// straight to TextFormat, so item index must equal enum value.
			System.Array sa = System.Enum.GetNames(typeof(TextFormat));

			for(int i = 0; i < sa.Length; i++)
				TextFormatComboBox.Items.Add((string)sa.GetValue(i));
		}

		#endregion

        #region Private Methods

		private void HandleTextFormatChanged(object sender, EventArgs e)
        {
			OnStyleChanged(sender, e);
        }

		private void HandleTabSizeChanged(object sender, EventArgs e)
        {
			OnStyleChanged(sender, e);		
        }

		private void HandleReplaceTabsChanged(object sender, EventArgs e)
		{
			OnStyleChanged(sender, e);
		}

		private void HandleOffsetChanged(object sender, EventArgs e)
        {
			OnStyleChanged(sender, e);		
        }

		private void HandleFontStyleChanged(object sender, EventArgs e)
        {
			OnStyleChanged(sender, e);		
        }

		private void HandleStringFormatChanged(object sender, EventArgs e)
        {
			OnStyleChanged(sender, e);
        }

		/// <summary>
		/// The offset editor is hooked here rather than in InitializeComponent, so point changes
		/// made before Load do not report a style change.
		/// </summary>
		private void NTextStyleEditorUC_Load(object sender, EventArgs e)
        {
			NUIManager.ApplyPalette(this);
			OffsetEditorUC.PointChanged += new EventHandler(OnStyleChanged);
		}

		private void ReplaceTabsWithSpacesCheckBox_CheckedChanged(object sender, EventArgs e)
        {
			TabSizeInSpacesNumericUpDown.Enabled = ReplaceTabsWithSpacesCheckBox.Checked;		
        }

		private void FontStyleEditorUC_StyleChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}

		private void StringFormatStyleEditorUC_StyleChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}

		private void OrientationNumericUpDown_ValueChanged(object sender, System.EventArgs e)
		{
			OnStyleChanged(sender, e);
		}

		#endregion
		#region Properties

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
			get
			{
				// Each read returns a fresh style, so callers never share an instance with the
				// editor.
				NTextStyle style = new NTextStyle();
	
				style.FontStyle = (NFontStyle)FontStyleEditorUC.Style;
				style.StringFormatStyle = (NStringFormatStyle)StringFormatStyleEditorUC.Style;
				// The designer limits orientation to -1000..1000.
				style.Orientation = (float)OrientationNumericUpDown.Value;
				style.Offset = OffsetEditorUC.Point;
				style.TextFormat = (TextFormat)TextFormatComboBox.SelectedIndex;
				style.ReplaceTabsWithSpaces = ReplaceTabsWithSpacesCheckBox.Checked;
				style.TabSizeInSpaces = (int)TabSizeInSpacesNumericUpDown.Value;
			
				// Composition runs last so it acts on a style whose own fields are already filled
				// in.
				this.ComposeStyle(style);

				return style;
			}
			set
			{
				// The flag stays raised while every control is reassigned, since each assignment
				// can fire a change handler.
				m_bUpdating = true;

				NTextStyle style;

				// A null style loads the defaults of a new NTextStyle; any other type that is not
				// an NTextStyle makes the cast throw.
				if(value == null)
					style = new NTextStyle();
				else
					style = (NTextStyle)value;
			
				FontStyleEditorUC.Style = style.FontStyle;
				StringFormatStyleEditorUC.Style = style.StringFormatStyle;
				OffsetEditorUC.Point = style.Offset;
				// NumericUpDown.Value throws ArgumentOutOfRangeException outside its range, so an
				// orientation of 1200 fails here.
				OrientationNumericUpDown.Value = (decimal)style.Orientation;
				TextFormatComboBox.SelectedIndex = (int)style.TextFormat;
				ReplaceTabsWithSpacesCheckBox.Checked = style.ReplaceTabsWithSpaces;
				TabSizeInSpacesNumericUpDown.Value = (decimal)style.TabSizeInSpaces;

				// Decomposition follows the direct fields, mirroring the getter's order.
				this.DecomposeStyle(style);

				m_bUpdating = false;
			}
		}

		#endregion

		#region Overrides

		protected override void Dispose(bool disposing)
		{
			if(disposing)
			{
				if(components != null) 
				{
					components.Dispose();
				}
			}
			
			base.Dispose(disposing);
		}

		/// <summary>
		/// Only font and string-format styles qualify here, the two nested editors this control
		/// hosts.
		/// </summary>
		internal override bool CanComposeStyle(INAttribute style)
		{
			if(style is NFontStyle)
				return true;

			if(style is NStringFormatStyle)
				return true;

			return false;
		}
		#endregion

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			TextTabPage = new NTabPage();
			FontStyleEditorUC = new Nevron.Editors.NFontStyleEditorUC();
			FormattingGroupBox = new Nevron.UI.WinForm.Controls.NGroupBox();
			TextFormatComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
			TabSizeInSpacesNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			label12 = new Label();
			ReplaceTabsWithSpacesCheckBox = new Nevron.UI.WinForm.Controls.NCheckBox();
			label11 = new Label();
			PositionTabPage = new NTabPage();
			StringFormatStyleEditorUC = new NStringFormatStyleEditorUC();
			OffsetPanel = new System.Windows.Forms.Panel();
			OffsetGroupBox = new GroupBox();
			OrientationNumericUpDown = new NNumericUpDown();
			label6 = new Label();
			OffsetEditorUC = new NPointEditorUC();
			groupBox3 = new NGroupBox();
			StylePropertiesTabControl.SuspendLayout();
			TextTabPage.SuspendLayout();
			FormattingGroupBox.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(TabSizeInSpacesNumericUpDown)).BeginInit();
			PositionTabPage.SuspendLayout();
			OffsetPanel.SuspendLayout();
			OffsetGroupBox.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(OrientationNumericUpDown)).BeginInit();
			SuspendLayout();
			// 
			// StylePropertiesTabControl
			// 
			StylePropertiesTabControl.Controls.Add(TextTabPage);
			StylePropertiesTabControl.Controls.Add(PositionTabPage);
			StylePropertiesTabControl.Name = "StylePropertiesTabControl";
			StylePropertiesTabControl.SelectedIndex = 0;
			StylePropertiesTabControl.Size = new System.Drawing.Size(296, 328);
			// 
			// TextTabPage
			// 
			TextTabPage.Controls.Add(FontStyleEditorUC);
			TextTabPage.Name = "TextTabPage";
			TextTabPage.TabIndex = 0;
			TextTabPage.Text = "Text";
			// 
			// FontStyleEditorUC
			// 
			FontStyleEditorUC.Dock = System.Windows.Forms.DockStyle.Top;
			FontStyleEditorUC.Location = new System.Drawing.Point(0, 0);
			FontStyleEditorUC.Name = "FontStyleEditorUC";
			FontStyleEditorUC.Size = new System.Drawing.Size(284, 152);
			FontStyleEditorUC.TabIndex = 0;
			FontStyleEditorUC.StyleChanged += new System.EventHandler(FontStyleEditorUC_StyleChanged);
			// 
			// FormattingGroupBox
			// 
			FormattingGroupBox.Controls.Add(TextFormatComboBox);
			FormattingGroupBox.Controls.Add(TabSizeInSpacesNumericUpDown);
			FormattingGroupBox.Controls.Add(label12);
			FormattingGroupBox.Controls.Add(ReplaceTabsWithSpacesCheckBox);
			FormattingGroupBox.Controls.Add(label11);
			FormattingGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
			FormattingGroupBox.ImageIndex = 0;
			FormattingGroupBox.Location = new System.Drawing.Point(0, 152);
			FormattingGroupBox.Name = "FormattingGroupBox";
			FormattingGroupBox.Size = new System.Drawing.Size(284, 104);
			FormattingGroupBox.TabIndex = 1;
			FormattingGroupBox.TabStop = false;
			FormattingGroupBox.Text = "Formatting";
			// 
			// TextFormatComboBox
			// 
			TextFormatComboBox.Location = new System.Drawing.Point(144, 16);
			TextFormatComboBox.Name = "TextFormatComboBox";
			TextFormatComboBox.Size = new System.Drawing.Size(121, 21);
			TextFormatComboBox.TabIndex = 1;
			TextFormatComboBox.SelectedIndexChanged += new System.EventHandler(HandleTextFormatChanged);
			// 
			// TabSizeInSpacesNumericUpDown
			// 
			TabSizeInSpacesNumericUpDown.Location = new System.Drawing.Point(144, 72);
			TabSizeInSpacesNumericUpDown.Name = "TabSizeInSpacesNumericUpDown";
			TabSizeInSpacesNumericUpDown.Size = new System.Drawing.Size(64, 22);
			TabSizeInSpacesNumericUpDown.TabIndex = 4;
			TabSizeInSpacesNumericUpDown.ValueChanged += new System.EventHandler(HandleTabSizeChanged);
			// 
			// label12
			// 
			label12.Location = new System.Drawing.Point(16, 72);
			label12.Name = "label12";
			label12.Size = new System.Drawing.Size(104, 23);
			label12.TabIndex = 3;
			label12.Text = "Tab size in spaces:";
			label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// ReplaceTabsWithSpacesCheckBox
			// 
			ReplaceTabsWithSpacesCheckBox.Location = new System.Drawing.Point(16, 48);
			ReplaceTabsWithSpacesCheckBox.Name = "ReplaceTabsWithSpacesCheckBox";
			ReplaceTabsWithSpacesCheckBox.Size = new System.Drawing.Size(176, 24);
			ReplaceTabsWithSpacesCheckBox.TabIndex = 2;
			ReplaceTabsWithSpacesCheckBox.Text = "Replace tabs with spaces";
			ReplaceTabsWithSpacesCheckBox.CheckedChanged += new System.EventHandler(HandleReplaceTabsChanged);
			// 
			// label11
			// 
			label11.Location = new System.Drawing.Point(16, 21);
			label11.Name = "label11";
			label11.Size = new System.Drawing.Size(72, 16);
			label11.TabIndex = 0;
			label11.Text = "Text format:";
			label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// PositionTabPage
			// 
			PositionTabPage.Controls.Add(StringFormatStyleEditorUC);
			PositionTabPage.Controls.Add(OffsetPanel);
			PositionTabPage.Name = "PositionTabPage";
			PositionTabPage.TabIndex = 1;
			PositionTabPage.Text = "Position";
			// 
			// StringFormatStyleEditorUC
			// 
			StringFormatStyleEditorUC.Dock = System.Windows.Forms.DockStyle.Fill;
			StringFormatStyleEditorUC.Location = new System.Drawing.Point(0, 104);
			StringFormatStyleEditorUC.Name = "StringFormatStyleEditorUC";
			StringFormatStyleEditorUC.Size = new System.Drawing.Size(284, 187);
			StringFormatStyleEditorUC.TabIndex = 0;
			StringFormatStyleEditorUC.StyleChanged += new System.EventHandler(StringFormatStyleEditorUC_StyleChanged);
			// 
			// OffsetPanel
			// 
			OffsetPanel.Controls.Add(OffsetGroupBox);
			OffsetPanel.Dock = System.Windows.Forms.DockStyle.Top;
			OffsetPanel.Location = new System.Drawing.Point(0, 0);
			OffsetPanel.Name = "OffsetPanel";
			OffsetPanel.Size = new System.Drawing.Size(284, 104);
			OffsetPanel.TabIndex = 5;
			// 
			// OffsetGroupBox
			// 
			OffsetGroupBox.Controls.Add(OrientationNumericUpDown);
			OffsetGroupBox.Controls.Add(label6);
			OffsetGroupBox.Controls.Add(OffsetEditorUC);
			OffsetGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
			OffsetGroupBox.Location = new System.Drawing.Point(0, 0);
			OffsetGroupBox.Name = "OffsetGroupBox";
			OffsetGroupBox.Size = new System.Drawing.Size(284, 104);
			OffsetGroupBox.TabIndex = 0;
			OffsetGroupBox.TabStop = false;
			OffsetGroupBox.Text = "Offset and Orientation";
			// 
			// OrientationNumericUpDown
			// 
			OrientationNumericUpDown.Location = new System.Drawing.Point(88, 72);
			OrientationNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
			OrientationNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
			OrientationNumericUpDown.Name = "OrientationNumericUpDown";
			OrientationNumericUpDown.Size = new System.Drawing.Size(64, 22);
			OrientationNumericUpDown.TabIndex = 2;
			OrientationNumericUpDown.ValueChanged += new System.EventHandler(OrientationNumericUpDown_ValueChanged);
			// 
			// label6
			// 
			label6.Location = new System.Drawing.Point(16, 72);
			label6.Name = "label6";
			label6.Size = new System.Drawing.Size(64, 23);
			label6.TabIndex = 1;
			label6.Text = "Orientation:";
			label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// OffsetEditorUC
			// 
			OffsetEditorUC.Location = new System.Drawing.Point(16, 16);
			OffsetEditorUC.Name = "OffsetEditorUC";
			OffsetEditorUC.Size = new System.Drawing.Size(256, 48);
			OffsetEditorUC.TabIndex = 0;
			// 
			// groupBox3
			// 
			groupBox3.ImageIndex = 0;
			groupBox3.Location = new System.Drawing.Point(0, 0);
			groupBox3.Name = "groupBox3";
			groupBox3.TabIndex = 0;
			groupBox3.TabStop = false;
			// 
			// NTextStyleEditorUC
			// 
			ForeColor = System.Drawing.SystemColors.ControlText;
			Name = "NTextStyleEditorUC";
			Size = new System.Drawing.Size(296, 328);
			Load += new System.EventHandler(NTextStyleEditorUC_Load);
			StylePropertiesTabControl.ResumeLayout(false);
			TextTabPage.ResumeLayout(false);
			FormattingGroupBox.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(TabSizeInSpacesNumericUpDown)).EndInit();
			PositionTabPage.ResumeLayout(false);
			OffsetPanel.ResumeLayout(false);
			OffsetGroupBox.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(OrientationNumericUpDown)).EndInit();
			ResumeLayout(false);

		}
		#endregion

		#region Fields

		private System.ComponentModel.Container components = null;

		private NTabPage TextTabPage;
		private NGroupBox FormattingGroupBox;
		private NComboBox TextFormatComboBox;
		private NNumericUpDown TabSizeInSpacesNumericUpDown;
		private Label label12;
		private NCheckBox ReplaceTabsWithSpacesCheckBox;
		private NFontStyleEditorUC FontStyleEditorUC;
		private NTabPage PositionTabPage;
		private NGroupBox groupBox3;
		private NStringFormatStyleEditorUC StringFormatStyleEditorUC;
		private Label label11;
		private System.Windows.Forms.Panel OffsetPanel;
		private GroupBox OffsetGroupBox;
		private NNumericUpDown OrientationNumericUpDown;
		private Label label6;

		#endregion

		private NPointEditorUC OffsetEditorUC;
	}
}
