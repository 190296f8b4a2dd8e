/*
 * Edits a culture and a format specifier for a value formatter. The culture combo holds a
 * "(Default)" entry at index 0, followed by every culture the framework reports, sorted with
 * NCultureInfoComparer. Combo index is therefore array index + 1, and SetCulture and GetCulture
 * translate between the two. The default entry stands for the current culture. The format
 * specifier is the text box's text, taken as is.
 */
using System; 
using System.Drawing; 
using System.Windows.Forms;
using System.Globalization;
using Nevron.UI.WinForm.Controls;
namespace Nevron.Editors
{
	public class NGenericValueFormatterEditorUC : NStyleEditorUC
	{
		private CultureInfo[] m_CultureInfoArray; 
		private System.Windows.Forms.Label label1;
		private Nevron.UI.WinForm.Controls.NComboBox CultureInfoComboBox;
		private System.Windows.Forms.Label label2;
		private Nevron.UI.WinForm.Controls.NTextBox FormatSpecifierTextBox;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null; 
		public NGenericValueFormatterEditorUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
			// Must run after InitializeComponent, which creates the combo it fills, and before
			// SetCulture or GetCulture, which read m_CultureInfoArray.
			FillCultureInfoComboBox();
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing ) 
			{ 
				if(components != null) 
				{ 
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary> 
		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.CultureInfoComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
			this.label2 = new System.Windows.Forms.Label();
			this.FormatSpecifierTextBox = new Nevron.UI.WinForm.Controls.NTextBox();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(7, 10);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(77, 21);
			this.label1.TabIndex = 2;
			this.label1.Text = "Culture Info:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// CultureInfoComboBox
			// 
			this.CultureInfoComboBox.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right;
			this.CultureInfoComboBox.Location = new System.Drawing.Point(102, 10);
			this.CultureInfoComboBox.Name = "CultureInfoComboBox";
			this.CultureInfoComboBox.Size = new System.Drawing.Size(207, 21);
			this.CultureInfoComboBox.TabIndex = 3;
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(7, 43);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(90, 21);
			this.label2.TabIndex = 4;
			this.label2.Text = "Format Specifier:";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// FormatSpecifierTextBox
			// 
			this.FormatSpecifierTextBox.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right;
			this.FormatSpecifierTextBox.ErrorMessage = null;
			this.FormatSpecifierTextBox.Location = new System.Drawing.Point(102, 45);
			this.FormatSpecifierTextBox.Name = "FormatSpecifierTextBox";
			this.FormatSpecifierTextBox.Size = new System.Drawing.Size(207, 20);
			this.FormatSpecifierTextBox.TabIndex = 6;
			this.FormatSpecifierTextBox.Text = "";
			// 
			// NGenericValueFormatterEditorUC
			// 
			this.Controls.Add(this.FormatSpecifierTextBox);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.CultureInfoComboBox);
			this.Name = "NGenericValueFormatterEditorUC";
			this.Size = new System.Drawing.Size(318, 77);
			this.ResumeLayout(false);

		}
		#endregion

		#region Implementation
		internal void SetCulture(CultureInfo culture)
		{
			// A culture missing from the list gives -1, which shifts to 0 and selects "(Default)";
			// a culture at array position 3 selects combo index 4.
			int index = GetCultureInfoIndex(culture);

			// shift the index
			int shiftedIndex = index + 1;

			CultureInfoComboBox.SelectedIndex = shiftedIndex;

		}
		internal CultureInfo GetCulture()
		{
			int comboBoxIndex = CultureInfoComboBox.SelectedIndex;

			// index - 1 is the real index in the combo box
			int index = comboBoxIndex - 1;

			// Index 0, the "(Default)" entry, maps to the culture of the current thread.
			if(index == - 1)
			{
				return CultureInfo.CurrentCulture;
			}

			return m_CultureInfoArray[index];
		}
		internal void FillCultureInfoComboBox()
		{
			// fill the culture info combo 
			m_CultureInfoArray = CultureInfo.GetCultures(CultureTypes.AllCultures);

			Array.Sort(m_CultureInfoArray, new NCultureInfoComparer());

			int cultureCount = m_CultureInfoArray.GetLength(0);

			CultureInfoComboBox.Items.Clear();
			
			CultureInfoComboBox.Items.Add("(Default)");
			
			for(int i = 0; i < cultureCount; i++)
			{
				CultureInfoComboBox.Items.Add(m_CultureInfoArray[i].DisplayName);
			}
		}
		internal int GetCultureInfoIndex(CultureInfo culture)
		{
			int cultureCount = m_CultureInfoArray.GetLength(0);
			
			for(int i = 0; i < cultureCount; i++)
			{
				// Cultures are compared by LCID, so the first entry with that LCID is returned,
				// not necessarily the same object.
				if(m_CultureInfoArray[i].LCID == culture.LCID)
				{
					return i;
				}
			}

			return -1;
		}
		internal string GetFormatSpecifier()
		{
			return FormatSpecifierTextBox.Text;
		}
		internal void SetFormatSpecifier(string formatSpecifier)
		{
			FormatSpecifierTextBox.Text = formatSpecifier;
		}
		#endregion
	}
}
