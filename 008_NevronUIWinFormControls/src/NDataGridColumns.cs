using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Globalization;


namespace Nevron.UI.WinForm.Controls
{
	[ToolboxItem(false)]
	public class NDataGridTextControlColumnStyleBase : DataGridTextBoxColumn
	{
		#region Methods

		/// <summary>
		/// Custom logic for when the object in the control gets changed.
		/// Causes the data grid to enter edit mode if it isn't already.
		/// </summary>
		public void OnEditedObjectChanged(object sender, EventArgs args)
		{
			// Changes raised while Edit loads the cell value into the control are ignored, so only
			// user changes start grid editing.
			if(!m_bInternalObjectChange)
			{
				m_bObjectChanged = true;
				this.ColumnStartedEditing(m_Control);
			}
		}

		/// <summary>
		/// Returns the object in the control
		/// </summary>
		public virtual object GetControlObject()
		{
			return null;
		}

		/// <summary>
		/// Puts the given value into the control
		/// </summary>
		public virtual void SetControlObject(object obj)
		{
		}


		public void EndEditSession()
		{
				   
			// Focus returns to the grid before the control is hidden, so keyboard focus is not
			// left on an invisible control.
			if(m_Control.Focused)
				this.DataGridTableStyle.DataGrid.Focus();
			m_Control.Visible = false;
			m_bIsEditing = false;
			m_bObjectChanged = false;
			this.Invalidate();

		}

		#endregion

		#region Private Methods
		
		/// <summary>
		/// Method called when we have told the cell, through a grid framework method, to discard 
		/// any edits that it may have in its buffer.
		/// </summary>
		/// <param name="RowNum"></param>
		protected override void Abort(int RowNum)
		{
			// Restores the value captured by Edit before the control is hidden.
			RollBack();
			EndEditSession();
		}
    
		/// <summary>
		/// Commits the change to a datasource and all related positions (I.e. umm inform the CurrencyManager and such).
		/// This method should probably be overridden in distributions of the framework if any other columns are derived
		/// from this one, especially if their stored values differ in nature from the displayed values.
		/// </summary>
		/// <returns></returns>
		protected override bool Commit(CurrencyManager DataSource, int RowNum)
		{
			// Only the row opened by Edit is written; calls for other rows, or outside an edit
			// session, report success without touching the source.
			if (m_bIsEditing && m_nEditingRow == RowNum)
			{
				try
				{
					object value = GetControlObject();
					this.SetColumnValueAtRow(DataSource, RowNum, value);
				}
				catch
				{
					// A failed read or write restores the old value and returns false, leaving the
					// session open.
					RollBack();
					return false;
				}

				EndEditSession();
				return true;
			}

			return true;
		}
    
		/// <summary>
		/// Method called when the column should give up the focus; hides the editing control.
		/// </summary>
		protected override void ConcedeFocus() 
		{
			m_Control.Visible = false;
		}
    
		/// <summary>
		/// Method called when the grid wants to edit a certain cell. Positions the editing control
		/// inside the cell bounds and shows or hides it as necessary.
		/// </summary>
		protected override void Edit(System.Windows.Forms.CurrencyManager Source, int Rownum, System.Drawing.Rectangle Bounds, bool ReadOnly, string InstantText, bool CellIsVisible)
		{
			if (m_bIsEditing == true)
			{
				// A session still open on another row is committed first; its result is ignored.
				Commit(Source, m_nEditingRow);
			}

			object value = this.GetColumnValueAtRow(Source, Rownum);
			// Saved so RollBack can restore it on Abort or a failed Commit.
			m_OldObject = value;
					
			// Copy of the full cell taken before the margins shrink Bounds, so the invalidated
			// area covers the whole cell.
			Rectangle editBounds = Bounds;

		
			if(CellIsVisible) 
			{						  
				// With 1-pixel margins a 100x20 cell at (10,5) gives a 98x18 control at (11,6).
				Bounds.Offset(m_nXMargin, m_nYMargin);
				Bounds.Width -= m_nXMargin * 2;
				Bounds.Height -= m_nYMargin * 2;
				m_Control.Bounds = Bounds;
				m_Control.Visible = true;
			} 
			else 
			{
				// set the bounds so the control won't draw over the scrollbars
				m_Control.Bounds = editBounds;

				// hide it because the bounds of the table won't bound it
				m_Control.Visible = false; 
			}

			// Use this boolean to protect against the actual control
			// receiving ValueChanged events when we are setting it
			// to the value of the field
			m_bInternalObjectChange = true;

			SetControlObject(value);
			m_Control.Focus();

			m_bInternalObjectChange = false;
	
			if (m_Control.Visible)
			{
				this.DataGridTableStyle.DataGrid.Invalidate(editBounds);
				m_Control.Refresh();
			}

			// Set last, so the Commit call at the top still sees the previous row.
			m_bIsEditing = true;
			m_nEditingRow = Rownum;
		}
    
		protected override int GetMinimumHeight()
		{
			return 10;
		}
    
		protected override int GetPreferredHeight(Graphics g, Object Value)
		{
			return 10;
		}
    
		protected override System.Drawing.Size GetPreferredSize(System.Drawing.Graphics G, object Value)
		{
			return new Size(10, 10);
		}    
    
		protected override void SetDataGridInColumn(DataGrid Value)
		{
			base.SetDataGridInColumn(Value);

			// Moves the control from its old grid to the new one; a null grid only detaches it.
			if (m_Control.Parent != Value && m_Control.Parent != null)
				m_Control.Parent.Controls.Remove(m_Control);
			if(Value != null)
				Value.Controls.Add(m_Control);
		}

		private void RollBack()
		{
			SetControlObject(m_OldObject);
			m_bObjectChanged = false;
		}
		#endregion
		#region Properties


		private int GridLineWidth
		{
			get 
			{
				if (this.DataGridTableStyle.GridLineStyle == DataGridLineStyle.Solid)
					return 1;
				else return 0;
			}
		}
		#endregion
		#region Constructors

		public NDataGridTextControlColumnStyleBase()
		{
			
		}
		#endregion
		#region Fields


		protected object m_OldObject;

		protected bool m_bIsEditing;
		protected int m_nEditingRow;
		protected bool m_bObjectChanged;
		protected int m_nXMargin			=	1;
		protected int m_nYMargin			=	1;
		protected bool m_bInternalObjectChange;
		protected Control m_Control;
		#endregion
	}
	/// <summary>
	/// Summary description for NDataGridDateTimeColumnStyle.
	/// </summary>
	[ToolboxItem(false)]
	public class NDataGridDateTimeColumnStyle : NDataGridTextControlColumnStyleBase
	{
		#region Methods

		/// <summary>
		/// Overridden to return the value of the control; this class is a wrapper for a DateTimePicker.
		/// </summary>
		/// <returns></returns>
		public override object GetControlObject()
		{
			if (!m_bObjectChanged && m_OldObject == DBNull.Value)
				return DBNull.Value;
			return ((System.Windows.Forms.DateTimePicker)((object)m_Control)).Value;
		}
    
		/// <summary>
		/// Sets the displayed value.
		/// </summary>
		/// <param name="obj"></param>
		public override void SetControlObject(object obj)
		{
			if (obj is DateTime)
				((System.Windows.Forms.DateTimePicker)((object)m_Control)).Value = (DateTime)obj;
		}

		protected override void SetColumnValueAtRow(CurrencyManager source, int rowNum, object value)
		{
			// Null values are stored as DBNull; dates are written as OLE Automation doubles, e.g.
			// noon on 31 December 1899 becomes 1.5.
			if (value == null || value == DBNull.Value)
				base.SetColumnValueAtRow(source, rowNum, DBNull.Value);
			else
			{
				DateTime dateTime = (DateTime)value;
				base.SetColumnValueAtRow(source, rowNum, dateTime.ToOADate());
			}
		}

		protected override object GetColumnValueAtRow(CurrencyManager source, int rowNum)
		{
			object value = base.GetColumnValueAtRow(source, rowNum);
			if (value == null || value == DBNull.Value)
				return DBNull.Value;
			else if(value is DateTime)
				return value;
			else // value is treated as an OLE Automation date
			{
				double oaDate;
				DateTime dateTime;
				try
				{
					// Other types are converted with the current culture; any failure yields OLE
					// date 0, midnight 30 December 1899.
					if (value is double)
						oaDate = (double)value;
					else
						oaDate = ((IConvertible)value).ToDouble(NumberFormatInfo.CurrentInfo);
				
					dateTime = DateTime.FromOADate(oaDate);
				}
				catch
				{
					dateTime = DateTime.FromOADate(0);
				}

				return dateTime;
			}
		}

		#endregion
		#region Protected Methods

		protected override int GetMinimumHeight() 
		{
			// Tall enough for the picker plus the top and bottom margins.
			return ((System.Windows.Forms.DateTimePicker)((object)(m_Control))).PreferredHeight + m_nYMargin * 2;
		}
		#endregion
		#region Constructors

		public NDataGridDateTimeColumnStyle(DataGridDateTimeFormat format, string customFormat, CultureInfo ci)
		{
			// Store formats
			FormatInfo = ci;
			// Defaults kept for CustomDateTime and unlisted formats: long picker format, no custom
			// pattern, no spin buttons.
			DateTimePickerFormat dateTimeFormat = DateTimePickerFormat.Long;
			string customFormatString = "";
			bool showUpDown = false;

			switch(format)
			{
				case DataGridDateTimeFormat.CustomDateTime:
					Format = customFormat;
					break;
				case DataGridDateTimeFormat.Date:
					Format = "d";
					dateTimeFormat = DateTimePickerFormat.Short;
					break;
				case DataGridDateTimeFormat.LongDate:
					Format = "D";
					dateTimeFormat = DateTimePickerFormat.Long;
					break;
				case DataGridDateTimeFormat.Time:
					Format = "T";
					customFormatString = "HH-mm-ss";
					dateTimeFormat = DateTimePickerFormat.Time;
					showUpDown = true;
					break;
				case DataGridDateTimeFormat.DateTime:
					Format = "F";
					dateTimeFormat = DateTimePickerFormat.Custom;
					customFormatString = "yyyy-MM-dd HH-mm-ss";
					showUpDown = true;
					break;
			}

			// Instantiate internal control
			m_Control = new DateTimePicker();
			// Hidden until Edit positions it over a visible cell.
			m_Control.Visible = false;


			// Set the formats
			((System.Windows.Forms.DateTimePicker)((object)m_Control)).Format = dateTimeFormat;
			((System.Windows.Forms.DateTimePicker)((object)m_Control)).CustomFormat = customFormatString;
			((System.Windows.Forms.DateTimePicker)((object)m_Control)).ShowUpDown = showUpDown;
			((System.Windows.Forms.DateTimePicker)((object)m_Control)).ValueChanged +=new EventHandler(OnEditedObjectChanged);
		}
		#endregion
	}

	[ToolboxItem(false)]
	public class NDataGridComboBoxColumnStyle : NDataGridTextControlColumnStyleBase
	{
		#region Methods

		/// <summary>
		/// Overridden to return the index of the selected item in the control; this class is a wrapper for a combobox.
		/// </summary>
		/// <returns></returns>
		public override object GetControlObject()
		{
			// In index mode the raw SelectedIndex is stored, which is -1 when nothing is selected.
			int nIndex = ((System.Windows.Forms.ComboBox)((object)m_Control)).SelectedIndex;

			if (m_bStoreIndex == true) 
				return nIndex;
			
			// In value mode the selected item itself is stored.
			if(nIndex < 0 || nIndex>=((System.Windows.Forms.ComboBox)((object)m_Control)).Items.Count)
				return null;
			else
				return ((System.Windows.Forms.ComboBox)((object)m_Control)).Items[nIndex];
		}
    
		/// <summary>
		/// If the value is an integer, sets the selected index to that integer; otherwise, sets the selected index to that value.
		/// </summary>
		/// <param name="obj"></param>
		public override void SetControlObject(object obj)
		{
			// Values that are not IConvertible leave the selection unchanged.
			if(obj is IConvertible)
			{
				if (m_bStoreIndex)
					((System.Windows.Forms.ComboBox)((object)m_Control)).SelectedIndex = ((IConvertible)obj).ToInt32(CultureInfo.CurrentCulture);
				else 
				{
					// FindStringExact picks the first item that matches the whole text, ignoring case;
					// no match gives -1 and clears the selection.
					string strVal = ((IConvertible)obj).ToString(CultureInfo.CurrentCulture);
					((System.Windows.Forms.ComboBox)((object)m_Control)).SelectedIndex = ((System.Windows.Forms.ComboBox)((object)m_Control)).FindStringExact(strVal);
				}
			}
		}
		#endregion
		#region Protected Methods

		protected override int GetMinimumHeight() 
		{
			return ((System.Windows.Forms.ComboBox)((object)m_Control)).PreferredHeight + m_nYMargin*2;
		}
		#endregion
		#region Constructors

		public NDataGridComboBoxColumnStyle(ArrayList arrOptions, bool bStoreIndex)
		{
			m_bStoreIndex = bStoreIndex;

			m_Control = new System.Windows.Forms.ComboBox();
			m_Control.Visible = false;

			// Every option must be a string, or the loop's cast throws.
			foreach(String option in arrOptions)
			{
				((System.Windows.Forms.ComboBox)((object)m_Control)).Items.Add(option);
			}

			((System.Windows.Forms.ComboBox)((object)m_Control)).SelectedIndexChanged += new EventHandler(OnEditedObjectChanged);
			((System.Windows.Forms.ComboBox)((object)m_Control)).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;							
			((System.Windows.Forms.ComboBox)((object)m_Control)).Sorted = false;
		}
		#endregion
		#region Fields


		private bool m_bStoreIndex;
		#endregion
	}
}
