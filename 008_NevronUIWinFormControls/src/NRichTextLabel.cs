/*
 * Edits and draws data-grid cells through a hosted control, and provides a label that shows its
 * text through an item element. When a cell is entered, Edit reads the row value and keeps it as
 * the old value. It then moves the control over the cell and loads the value into it. Commit reads
 * the control's value back into the row, while Abort and a failed Commit put the old value back.
 * Subclasses supply the control in m_Control, plus GetControlObject, SetControlObject and
 * PaintObject. m_Control must be non-null before SetDataGridInColumn, Edit or EndEditSession run,
 * because each of them dereferences it.
 */
using System;
using System.Runtime;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;

using System.Windows.Forms;
using System.Windows.Forms.Design;

using Nevron.UI;
using Nevron.Dom;
using Nevron.UI.WinForm;
using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Text;
using Nevron.GraphicsCore.Text.View;



namespace Nevron.UI.WinForm.Controls
{
    [ToolboxItem(false)]
    public class NDataGridControlColumnStyle : DataGridColumnStyle
    {
	    #region Fields

        /// <summary>
        /// This boolean member specifies whether the dradgrid will provide its own styling of the cells
        /// </summary>
        protected bool          m_bDrawFrame;
        /// <summary>
        /// Provides a left and right offset for the drawing of the cell control, relative to the cell
        /// </summary>
        protected int           m_nControlMarginX;
        /// <summary>
        /// Provides a top and bottom offset for the drawing of the cell control, relative to the cell
        /// </summary>
        protected int           m_nControlMarginY;
        /// <summary>
        /// Stores the old value of the edited object.
        /// OldObject is used when committing/aborting an edit session
        /// </summary>
        protected Object        m_OldObject;
        /// <summary>
        /// This is true if the column has started editing a new cell, and has not yet committed/aborted draw session
        /// </summary>
        protected bool          m_bIsEditing;
        /// <summary>
        /// Stores the currently edited cell
        /// </summary>
        protected int           m_nEditingRow;
        /// <summary>
        /// True if something has changed the object since it was first displayed
        /// </summary>
        protected bool          m_bObjectChanged;
        /// <summary>
        /// True if we are changing the object
        /// </summary>
        protected bool          m_bInternalObjectChange;
        /// <summary>
        /// The control used to edit the cell
        /// </summary>
        protected Control       m_Control;

	 
	    #endregion

	    #region Constructors

        /// <summary>
        /// Each margin defaults to 1, which insets the edit control by one pixel on every side. An
        /// m_nEditingRow of -1 means that no row is being edited.
        /// </summary>
        public NDataGridControlColumnStyle()
        {
            m_bDrawFrame       =   true;
            m_nControlMarginX  =   1;
            m_nControlMarginY  =   1;
            m_OldObject        =   null;
            m_bIsEditing       =   false;
            m_nEditingRow      =   -1;
            m_bObjectChanged   =   false;
            m_bInternalObjectChange = false;
            m_Control = null;
        }

	    #endregion

	    #region Event Handlers

        #region Public

        /// <summary>
        /// Handler meant for the edit control's change event. m_bInternalObjectChange is set while
        /// the column loads a value itself, so only changes from outside tell the grid that editing
        /// has started.
        /// </summary>
        public void OnEditedObjectChanged (Object sender, System.EventArgs args)
        {
            m_bObjectChanged = true;
            if (!m_bInternalObjectChange)
            {
                this.ColumnStartedEditing(m_Control);
            }
        }
	 
	    #endregion

	    #endregion

	    #region Implementation

        #region Public

        /// <summary>
        /// The base version returns null, so a subclass that does not override this makes Commit
        /// write null into the row.
        /// </summary>
        public virtual Object GetControlObject()
        {
            return null;
        }
 
	    public virtual void SetControlObject(object obj)
	    {
	    }
 
	    public virtual void PaintObject(Object obj, Rectangle bounds, Graphics g)
	    {
	    }
	 
	    /// <summary>
	    /// Focus goes back to the grid before the control is hidden, so keyboard focus is not left
	    /// on an invisible control. Invalidate then repaints the column so Paint draws the cell
	    /// again.
	    /// </summary>
	    public virtual void EndEditSession()
	    {
		    if (m_Control.Focused)
			    DataGridTableStyle.DataGrid.Focus();
		    m_Control.Visible = false;
		    m_bIsEditing = false;
		    m_bObjectChanged = false;
		    Invalidate();
	    }
	 
	    #endregion
 
	    #region Protected

        /// <summary>
        /// The old value is restored first, so the control shows the original value before the
        /// session ends.
        /// </summary>
        protected override void Abort(int RowNum)
        {
            RestoreOldObject();
            EndEditSession();
        }
 
	    protected override bool Commit (CurrencyManager DataSource, int RowNum)
	    {
		    // return true if nothing needs to be commited.
		    if (!m_bIsEditing || (m_nEditingRow != RowNum))
			    return true;
		    // If reading or writing throws, the old value is restored and false is returned.
		    // EndEditSession is skipped, so m_bIsEditing stays true.
		    try
		    {
			    Object NewObject = GetControlObject();
			    this.SetColumnValueAtRow(

                    DataSource, 
                    RowNum, 
                    NewObject);
		    }
		    catch
		    {
			    RestoreOldObject ();
			    return false;
		    }
		    EndEditSession();
		    return true;
	    }
	 
	    /// <summary>
	    /// This only hides the control; the editing flags and row are left unchanged.
	    /// </summary>
	    protected override void ConcedeFocus()
	    {
		    m_Control.Visible = false;
	    }
	 
	    protected override void Edit(
            CurrencyManager source, 
            int rowNum, 
            Rectangle bounds, 
            bool readOnly, 
            string instantText, 
            bool cellIsVisible)
        {
            // A session still open on another row is committed before the new cell is loaded.
            // Commit's result is not checked here.
            if (m_bIsEditing)
		    {
			    this.Commit (source, m_nEditingRow);
		    }

		    Object value = this.GetColumnValueAtRow (source, rowNum);
		    m_OldObject = value;

            // Keeps the full cell rectangle for invalidation and for the hidden-cell case.
            Rectangle oldBounds = bounds;

		    if (!cellIsVisible)
		    {
			    m_Control.Bounds = oldBounds;
			    m_Control.Visible = false;
		    }
		    else 
		    {
			    // Example: a cell at (10,20) sized 100x30 with margins of 1 gives a control at
			    // (11,21) sized 98x28.
			    bounds.Offset(m_nControlMarginX, m_nControlMarginY);
			    bounds.Width  -= 2 * m_nControlMarginX;
			    bounds.Height -= 2 * m_nControlMarginY;
			    m_Control.Bounds = bounds;
			    m_Control.Visible = true;
		    }
		    // The flag stays set during both SetControlObject and Focus, so change events raised
		    // while loading are not reported as user edits.
		    m_bInternalObjectChange = true;
		    this.SetControlObject(value);
		    m_Control.Focus();
		    m_bInternalObjectChange = false;

		    // Repaints the grid area under the control so the cell background matches the newly
		    // shown editor.
		    if (m_Control.Visible)
		    {
			    DataGridTableStyle.DataGrid.Invalidate(oldBounds);
			    m_Control.Refresh();
		    }

		    m_bIsEditing = true;
		    m_nEditingRow = rowNum;
        }
 
	    /// <summary>
	    /// Heights and sizes are fixed at 10 whatever the value is.
	    /// </summary>
	    protected override int GetMinimumHeight()
	    {
		    return 10;
	    }

        protected override int GetPreferredHeight(Graphics g, object Value)
        {
            return 10;
        }

        protected override Size GetPreferredSize(Graphics g, object Value)
        {
            return new Size (10,10);
        }
 
	    /// <summary>
	    /// Moves the control from any previous parent onto the new grid. A null grid only removes
	    /// the control.
	    /// </summary>
	    protected override void SetDataGridInColumn(DataGrid Value)
	    {
		    base.SetDataGridInColumn(Value);
            if (!object.ReferenceEquals(m_Control.Parent, Value) && m_Control.Parent != null)
            {
                            m_Control.Parent.Controls.Remove(m_Control);
            }
		    if (Value != null)
			    Value.Controls.Add(m_Control);
	    }
	 
	    protected override void Paint(
            Graphics g,       // Referensen till ram-bufferten
            Rectangle bounds,    // Hela cellens bounds
            CurrencyManager source, // Datakällan
            int rowNum)      // Radindex
	    {
		    // A null Graphics or a cell with zero width or height draws nothing.
		    if (g == null)
			    return;

		    int width = bounds.Width;
		    int height = bounds.Height;
		    if ((width == 0) || (height == 0))
			    return;

            try
		    {
			    Rectangle oldBounds = bounds;

			    // Example: a 50x20 cell gets a white outline 49x19 and a black one at +1 sized
			    // 47x17. The content is drawn at +2 with size 46x16.
			    if ( m_bDrawFrame )
			    {
				    Pen pen;
                    pen = new Pen(Color.White, 1);
				    g.DrawRectangle (pen, bounds.Left, bounds.Top, width - 1, height - 1);
				    pen.Dispose();

                    pen = new Pen(Color.Black, 1);
				    g.DrawRectangle (pen, bounds.Left+1, bounds.Top+1, width - 3, height - 3);
				    pen.Dispose();

				    oldBounds = new Rectangle (bounds.Left + 2, bounds.Top + 2, 
                                               width - 4, height - 4);
			    }
			    Object obj = this.GetColumnValueAtRow (source, rowNum);
			    PaintObject (obj, oldBounds, g);
		    } 
            catch (Exception e)
		    {
                // Drawing errors are shown in a message box and are not passed on to the grid.
                MessageBox.Show(e.Message);
		    }
	    }
	 
	    /// <summary>
	    /// alignToRight is ignored; this overload forwards to the four-argument Paint.
	    /// </summary>
	    protected override void Paint(
            Graphics g, 
            Rectangle bounds, 
            CurrencyManager source, 
            int rowNum, 
            bool alignToRight)
	    {
		    Paint (g, bounds, source, rowNum);
	    }
 
	    #endregion
 
	    #region Private

        /// <summary>
        /// Returns 1 when the grid uses solid lines, otherwise 0.
        /// </summary>
        private int BorderMarginSpace
        {
            get
            {
                if (DataGridTableStyle.GridLineStyle == DataGridLineStyle.Solid)
				    return 1;
			    else 
				    return 0;    
            }
        }

	    /// <summary>
	    /// The flag keeps this reload from counting as a user edit. The changed flag is then
	    /// cleared.
	    /// </summary>
	    private void RestoreOldObject ()
	    {
		    m_bInternalObjectChange = true;
		    this.SetControlObject(m_OldObject);
		    m_bInternalObjectChange = false;
		    m_bObjectChanged = false;
	    }
 
	    #endregion

	    #endregion
    }

	[Designer(typeof(ControlDesignerBase))]
	[ToolboxBitmap(typeof(NRichTextLabel),
        "Resources.ToolboxBitmaps.NRichTextLabel.bmp")]
	[LicenseProvider(typeof(DecoratorLicenseProvider))]
	public class NRichTextLabel : NShadowDecorator
	{
		#region Constructors

		public NRichTextLabel()
		{
		}

		#endregion	

		#region Protected

		/// <summary>
		/// Creates the item that serves as this control's element and draws its own text.
		/// </summary>
		protected override void InitializeDefault()
		{
			base.InitializeDefault();

			m_Item = new NUIItem();
			m_Item.TextRenderMode = TextRenderMode.Present;
			m_Item.AutoPaintText = true;
			this.Element = m_Item;
		}

		/// <summary>
		/// Invalidate(true) also repaints child controls so the new palette shows at once.
		/// </summary>
		protected override void UpdateFromPalette(NPalette palette)
		{
			base.UpdateFromPalette (palette);
			this.Invalidate(true);
		}
		
		protected override void OnElementLayoutRequested()
		{
			base.OnElementLayoutRequested ();
			this.Invalidate(true);
		}
		#endregion

		#region Properties

		public override string Text
		{
			get
			{
				return base.Text;
			}
			set
			{
				// m_Item is null until InitializeDefault has run, so the text is copied to the
				// item only once it exists.
				base.Text = value;
				if(m_Item != null)
				{
					m_Item.Text = value;
				}
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets the NUIItem that represents the content of the label.")]
		[TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter))]
		public NUIItem Item
		{
			get
			{
				return m_Item;
			}
		}

		#region Serialization

		/// <summary>
		/// The designer looks up this ShouldSerializeItem method by naming convention to decide
		/// whether Item's content is written out.
		/// </summary>
		protected virtual bool ShouldSerializeItem()
		{
			return NUISystem.ShouldSerializeObject(m_Item);
		}
		#endregion

		#endregion

		#region Fields

		[NonSerialized]
		internal DocumentFrameView m_DocumentFrame;

		[NonSerialized]
		internal NTextDocument		m_TextDocument;
		[NonSerialized]
		internal NStyle				m_Style;
		[NonSerialized]
		internal TextRenderingContext	m_TextRenderingContext;

		[NonSerialized]
		internal NUIItem m_Item;
		#endregion
    }
}
