/*
 * Provides WinForms editing UI for chart style objects and for arbitrary cloneable objects. Two
 * preview buttons each keep their own frame or backplane style, show a rendered preview as their
 * image, and on click run a type editor, raising a changed event only when the editor reports
 * success. The backplane editor control maps an NBackplaneStyle to its controls and back, leaving
 * the remaining parts to the base class's ComposeStyle and DecomposeStyle. NObjectForm clones its
 * input object, edits the clone through a user control or a PropertyGrid, and on OK clones the
 * result into m_ObjectOut.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics.CodeAnalysis;

using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Editors
{
////////////////////////////////////////////////////////////////////////////////////////////////
// NStandardFrameStyleButton
public class NStandardFrameStyleButton : NBasePreviewButton
{
	#region Constructors and Destructor
    public NStandardFrameStyleButton()
    {
	}
	#endregion

	#region Public Properties
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
	public NStandardFrameStyle StandardFrameStyle
	{
        get
        {
            return m_StandardFrameStyle;
        }
        set
        {
			// A null value is replaced by a default style. Otherwise the button stores a clone,
			// not the caller's instance, and calls UpdateReferences(null) on that clone.
			if(value == null)
			{
				m_StandardFrameStyle = new NStandardFrameStyle();
			}
			else
			{
		        m_StandardFrameStyle = (NStandardFrameStyle)(value.Clone());
				m_StandardFrameStyle.UpdateReferences(null);
			}

			// The preview image is rebuilt at ButtonProperties.ImageSize each time the style is
			// replaced. Assigning this property never raises StandardFrameStyleChanged.
			SetImage(m_StandardFrameStyle.CreatePreview(new NSize(ButtonProperties.ImageSize), Color.Black, 1));
        }
	}
	#endregion

	#region Events
	public event EventHandler StandardFrameStyleChanged;
	#endregion

	#region Methods
    /// <summary>
    /// Returns false and leaves the field and image unchanged when Edit returns false. On success
    /// the editor's result is stored directly, without the clone and UpdateReferences step the
    /// setter performs.
    /// </summary>
    public bool EditStandardFrameStyle()
	{
		NStandardFrameStyle frameStyle;

		if(!NStandardFrameStyleTypeEditor.Edit(m_StandardFrameStyle, out frameStyle))
		{
			return false;
		}

        m_StandardFrameStyle = frameStyle;
		
		SetImage(m_StandardFrameStyle.CreatePreview(new NSize(ButtonProperties.ImageSize), Color.Black, 1));
		
        return true;
	}
    /// <summary>
    /// The base click handling runs first. The change event fires only when the edit was accepted,
    /// so a cancelled edit raises nothing.
    /// </summary>
    protected override void OnClick(EventArgs e)
	{
        base.OnClick (e);

		if(EditStandardFrameStyle())
		{
			OnStandardFrameStyleChanged();
		}
	}
	protected void OnStandardFrameStyleChanged()
	{
        if(StandardFrameStyleChanged != null)
        {
            EventArgs e = new EventArgs();
            StandardFrameStyleChanged(this, e);
        }
    }

	#endregion

	#region Fields
	/// <summary>
	/// The constructor leaves this null; only the setter or a successful edit assigns it.
	/// </summary>
	protected NStandardFrameStyle m_StandardFrameStyle;
	#endregion
}
////////////////////////////////////////////////////////////////////////////////////////////////
// NBackplaneStyleButton
public class NBackplaneStyleButton : NBasePreviewButton
{
	#region Constructors and Destructor
    public NBackplaneStyleButton()
    {
	}
	#endregion

	#region Public Properties
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
	public NBackplaneStyle BackplaneStyle
	{
        get
        {
            return m_BackplaneStyle;
        }
        set
        {
			// Same rules as the frame button: null becomes a default style, and any other value is
			// cloned and has its references reset to null.
			if(value == null)
			{
				m_BackplaneStyle = new NBackplaneStyle();
			}
			else
			{
				m_BackplaneStyle = (NBackplaneStyle)(value.Clone());
				m_BackplaneStyle.UpdateReferences(null);
			}

			// The preview comes from the backplane's FillStyle rather than from the backplane
			// style itself.
			SetImage(m_BackplaneStyle.FillStyle.CreatePreview(new NSize(ButtonProperties.ImageSize), Color.Black, 1));
        }
	}
	#endregion

	#region Methods
    /// <summary>
    /// Returns false with no change on a rejected edit. Otherwise the editor's result replaces the
    /// field and the preview is regenerated.
    /// </summary>
    public bool EditBackplaneStyle()
	{
		NBackplaneStyle backplaneStyle;

		if(!NBackplaneStyleTypeEditor.Edit(m_BackplaneStyle, out backplaneStyle))
		{
			return false;
		}

        m_BackplaneStyle = backplaneStyle;
		
		SetImage(m_BackplaneStyle.FillStyle.CreatePreview(new NSize(ButtonProperties.ImageSize), Color.Black, 1));
		
        return true;
	}
	#endregion

	#region Events
	public event EventHandler BackplaneStyleChanged;
	#endregion

	#region Overrides
	/// <summary>
	/// BackplaneStyleChanged is raised only after EditBackplaneStyle returns true.
	/// </summary>
	protected override void OnClick(EventArgs e)
	{
        base.OnClick (e);

		if(EditBackplaneStyle())
		{
			OnBackplaneStyleChanged();
		}
	}
	#endregion

	#region Helpers
	protected void OnBackplaneStyleChanged()
	{
        if(BackplaneStyleChanged != null)
        {
            EventArgs e = new EventArgs();
            BackplaneStyleChanged(this, e);
        }
    }
	#endregion

	#region Fields
	protected NBackplaneStyle m_BackplaneStyle;
	#endregion
}
////////////////////////////////////////////////////////////////////////////////////////////////
// NBackplaneStyleEditorUC
public class NBackplaneStyleEditorUC : NCompositeStyleEditorUC
{
	private NCheckBox VisibleCheckBox;
	private Label label1;
	private NNumericUpDown EdgePercentNumericUpDown;
	private Label label5;
	private NComboBox StyleComboBox;
	private System.ComponentModel.Container components = null;
	private NGroupBox ShapeGroupBox;
	private NGroupBox InflateGroupBox;
	private NSizeEditorUC InflateSizeEditorUC;
	private NTabPage AppearanceTabPage;

	/// <summary>
	/// Style casts SelectedIndex straight to BackplaneShape, so item i must stand for enum value i.
	/// Enum.GetNames orders names by underlying value, so this holds when the values run 0, 1, 2
	/// and so on.
	/// </summary>
	public NBackplaneStyleEditorUC()
	{
		InitializeComponent();

		Array names = Enum.GetNames(typeof(BackplaneShape));

		for(int i = 0; i < names.Length; i++)
		{
			StyleComboBox.Items.Add((string)names.GetValue(i));
		}
	}

	[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
	public override INAttribute Style
	{
		// Each read builds a new NBackplaneStyle from the current control values. EdgePercent is
		// converted from decimal to int, and ComposeStyle then fills in the parts handled by the
		// base editor.
		get
		{
			NBackplaneStyle style = new NBackplaneStyle();

			style.Visible = VisibleCheckBox.Checked;
			style.Shape = (BackplaneShape)StyleComboBox.SelectedIndex;
			style.EdgePercent = (int)EdgePercentNumericUpDown.Value;
			style.Inflate = InflateSizeEditorUC.SizeL;

			ComposeStyle(style);

			return style;
		}
		set
		{
			// m_bUpdating stays true while the controls below are loaded, since each assignment
			// can fire a handler that calls OnStyleChanged.
			m_bUpdating = true;

			NBackplaneStyle style;

			if(value == null)
			{
				style = new NBackplaneStyle();
			}
			else
			{
				// A non-null value of any other type throws InvalidCastException here.
				style = (NBackplaneStyle)value;
			}

			VisibleCheckBox.Checked = style.Visible;
			StyleComboBox.SelectedIndex = (int)style.Shape;
			EdgePercentNumericUpDown.Value = (decimal)style.EdgePercent;
			InflateSizeEditorUC.SizeL = style.Inflate;
			
			DecomposeStyle(style);

			m_bUpdating = false;
		}
	}

	#region Component Designer generated code
	protected override void Dispose( bool disposing )
	{
		if( disposing )
		{
			if(components != null)
			{
				components.Dispose();
			}
		}
		base.Dispose(disposing);
	}
	/// <summary> 
	/// Required method for Designer support - do not modify 
	/// the contents of this method with the code editor.
	/// </summary>
	private void InitializeComponent()
	{
            this.VisibleCheckBox = new Nevron.UI.WinForm.Controls.NCheckBox();
            this.label1 = new System.Windows.Forms.Label();
            this.EdgePercentNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
            this.label5 = new System.Windows.Forms.Label();
            this.StyleComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
            this.InflateSizeEditorUC = new Nevron.Editors.NSizeEditorUC();
            this.ShapeGroupBox = new Nevron.UI.WinForm.Controls.NGroupBox();
            this.InflateGroupBox = new Nevron.UI.WinForm.Controls.NGroupBox();
            this.AppearanceTabPage = new Nevron.UI.WinForm.Controls.NTabPage();
            this.StylePropertiesTabControl.SuspendLayout();
            this.EdgePercentNumericUpDown.BeginInit();
            this.ShapeGroupBox.SuspendLayout();
            this.InflateGroupBox.SuspendLayout();
            this.AppearanceTabPage.SuspendLayout();
            this.SuspendLayout();
            // 
            // StylePropertiesTabControl
            // 
            this.StylePropertiesTabControl.Controls.Add(this.AppearanceTabPage);
            this.StylePropertiesTabControl.Location = new System.Drawing.Point(0, 16);
            this.StylePropertiesTabControl.Name = "StylePropertiesTabControl";
            this.StylePropertiesTabControl.SelectedIndex = 0;
            this.StylePropertiesTabControl.Size = new System.Drawing.Size(280, 192);
            // 
            // VisibleCheckBox
            // 
            this.VisibleCheckBox.Dock = System.Windows.Forms.DockStyle.Top;
            this.VisibleCheckBox.Location = new System.Drawing.Point(0, 0);
            this.VisibleCheckBox.Name = "VisibleCheckBox";
            this.VisibleCheckBox.Size = new System.Drawing.Size(280, 16);
            this.VisibleCheckBox.TabIndex = 0;
            this.VisibleCheckBox.Text = "Visible";
            this.VisibleCheckBox.CheckedChanged += new System.EventHandler(this.VisibleCheckBox_CheckedChanged);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(8, 40);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(80, 23);
            this.label1.TabIndex = 2;
            this.label1.Text = "Edge percent:";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // EdgePercentNumericUpDown
            // 
            this.EdgePercentNumericUpDown.Location = new System.Drawing.Point(88, 40);
            this.EdgePercentNumericUpDown.Name = "EdgePercentNumericUpDown";
            this.EdgePercentNumericUpDown.Size = new System.Drawing.Size(64, 20);
            this.EdgePercentNumericUpDown.TabIndex = 3;
            this.EdgePercentNumericUpDown.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.EdgePercentNumericUpDown.ValueChanged += new System.EventHandler(this.EdgePercentNumericUpDown_ValueChanged);
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(8, 16);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(72, 23);
            this.label5.TabIndex = 0;
            this.label5.Text = "Style:";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // StyleComboBox
            // 
            this.StyleComboBox.Location = new System.Drawing.Point(88, 16);
            this.StyleComboBox.Name = "StyleComboBox";
            this.StyleComboBox.Size = new System.Drawing.Size(152, 21);
            this.StyleComboBox.TabIndex = 1;
            this.StyleComboBox.SelectedIndexChanged += new System.EventHandler(this.StyleComboBox_SelectedIndexChanged);
            // 
            // InflateSizeEditorUC
            // 
            this.InflateSizeEditorUC.Location = new System.Drawing.Point(7, 16);
            this.InflateSizeEditorUC.Name = "InflateSizeEditorUC";
            this.InflateSizeEditorUC.Size = new System.Drawing.Size(251, 44);
            this.InflateSizeEditorUC.TabIndex = 0;
            // 
            // ShapeGroupBox
            // 
            this.ShapeGroupBox.Controls.Add(this.label5);
            this.ShapeGroupBox.Controls.Add(this.StyleComboBox);
            this.ShapeGroupBox.Controls.Add(this.label1);
            this.ShapeGroupBox.Controls.Add(this.EdgePercentNumericUpDown);
            this.ShapeGroupBox.ImageIndex = 0;
            this.ShapeGroupBox.Location = new System.Drawing.Point(0, 8);
            this.ShapeGroupBox.Name = "ShapeGroupBox";
            this.ShapeGroupBox.Size = new System.Drawing.Size(272, 72);
            this.ShapeGroupBox.TabIndex = 1;
            this.ShapeGroupBox.TabStop = false;
            this.ShapeGroupBox.Text = "Shape";
            // 
            // InflateGroupBox
            // 
            this.InflateGroupBox.Controls.Add(this.InflateSizeEditorUC);
            this.InflateGroupBox.ImageIndex = 0;
            this.InflateGroupBox.Location = new System.Drawing.Point(0, 88);
            this.InflateGroupBox.Name = "InflateGroupBox";
            this.InflateGroupBox.Size = new System.Drawing.Size(272, 72);
            this.InflateGroupBox.TabIndex = 2;
            this.InflateGroupBox.TabStop = false;
            this.InflateGroupBox.Text = "Inflate";
            // 
            // AppearanceTabPage
            // 
            this.AppearanceTabPage.Controls.Add(this.ShapeGroupBox);
            this.AppearanceTabPage.Controls.Add(this.InflateGroupBox);
            this.AppearanceTabPage.Name = "AppearanceTabPage";
            this.AppearanceTabPage.TabIndex = 0;
            this.AppearanceTabPage.Text = "Appearance";
            // 
            // NBackplaneStyleEditorUC
            // 
            this.Controls.Add(this.VisibleCheckBox);
            this.Name = "NBackplaneStyleEditorUC";
            this.Size = new System.Drawing.Size(280, 208);
            this.Load += new System.EventHandler(this.NBackplaneStyleEditorUC_Load);
            this.Controls.SetChildIndex(this.VisibleCheckBox, 0);
            this.Controls.SetChildIndex(this.StylePropertiesTabControl, 0);
            this.StylePropertiesTabControl.ResumeLayout(false);
            this.EdgePercentNumericUpDown.EndInit();
            this.ShapeGroupBox.ResumeLayout(false);
            this.InflateGroupBox.ResumeLayout(false);
            this.AppearanceTabPage.ResumeLayout(false);
            this.ResumeLayout(false);

	}
	#endregion

	#region Methods
	/// <summary>
	/// Returns true for exactly two style editor types, NFrameStyleEditorUC and
	/// NImageFrameStyleEditorUC; every other style info gives false.
	/// </summary>
	public override bool FilterStyleInfo(NStyleInfo styleInfo)
	{
		if(styleInfo.UserControlType == typeof(NFrameStyleEditorUC))
		{
			return true;
		}
		if(styleInfo.UserControlType == typeof(NImageFrameStyleEditorUC))
		{
			return true;
		}
		
		return false;
	}
	#endregion

	#region Event Handlers
	void NBrushEditorUC_BrushEditedEvent(object sender, EventArgs e)
	{
		OnStyleChanged(sender,e);
	}
	void NTextureFillBrushEditorUC_BrushEditedEvent(object sender, EventArgs e)
	{
		OnStyleChanged(sender,e);
	}
	void NLineStyleEditorUC_LineEditedEvent(object sender, EventArgs e)
	{
		OnStyleChanged(sender,e);
	}
	private void StyleComboBox_SelectedIndexChanged(object sender, System.EventArgs e)
	{
		 OnStyleChanged(sender,e);
	}
	private void EdgePercentNumericUpDown_ValueChanged(object sender, System.EventArgs e)
	{
		 OnStyleChanged(sender,e);
	}
	/// <summary>
	/// SizeLChanged is subscribed here rather than in InitializeComponent, so inflate changes made
	/// before Load are not forwarded. The group boxes are synced once with the checkbox, and
	/// VisibleCheckBox_CheckedChanged keeps them in step afterwards.
	/// </summary>
	private void NBackplaneStyleEditorUC_Load(object sender, System.EventArgs e)
	{
		InflateSizeEditorUC.SizeLChanged += new EventHandler(InflateSizeEditorUC_SizeLChanged);

		ShapeGroupBox.Enabled	= VisibleCheckBox.Checked;
		InflateGroupBox.Enabled = VisibleCheckBox.Checked;
	}
	private void InflateSizeEditorUC_SizeLChanged(object sender, EventArgs e)
	{
		OnStyleChanged(sender, e);
	}
	/// <summary>
	/// Unchecking Visible disables both the shape and inflate groups before the change is reported.
	/// </summary>
	private void VisibleCheckBox_CheckedChanged(object sender, EventArgs e)
	{
		ShapeGroupBox.Enabled	= VisibleCheckBox.Checked;
		InflateGroupBox.Enabled = VisibleCheckBox.Checked;

		OnStyleChanged(sender, e);
	}
	
	#endregion
}
////////////////////////////////////////////////////////////////////////////////////////////////
// NObjectForm
[ToolboxItem(false)]
[EditorBrowsable(EditorBrowsableState.Never)]
public class NObjectForm : NForm
{
	#region Constructors and Destructor
	/// <summary>
	/// SetTopLevel runs before InitializeComponent. The explicit user control is used only when the
	/// edited object is not an INUserControlProvider.
	/// </summary>
	public NObjectForm(bool bTopLevel, NObjectUserControl explicitUserControl)
	{
		this.SetTopLevel(bTopLevel);

		m_ExplicitUserControl = explicitUserControl;
		m_bTopLevel				= bTopLevel;
		m_bAllowUserControl	= true;
		
		InitializeComponent();

		this.ShowCaptionImage = false;

		m_ObjectIn		= null;
		m_Object			= null;
		m_ObjectOut		= null;
		m_ExplicitParent	= null;
		this.Text				= "";

	}
	
	/// <summary>
	/// Unlike the other constructor, this one leaves ShowCaptionImage at its default.
	/// </summary>
	public NObjectForm(bool bTopLevel)
	{
		this.SetTopLevel(bTopLevel);

		m_ExplicitUserControl = null;
		m_bTopLevel				= bTopLevel;
		m_bAllowUserControl	= true;
		
		InitializeComponent();

		m_ObjectIn		= null;
		m_Object			= null;
		m_ObjectOut		= null;
		m_ExplicitParent	= null;
		this.Text				= "";
	}

	#endregion

	#region Event Handlers
    /// <summary>
    /// Only a top-level form loads m_ObjectIn automatically. For a non-top-level form the caller
    /// must invoke UpdateFromInObject.
    /// </summary>
    private void NObjectForm_Load(object sender, System.EventArgs e)
	{
		NUIManager.ApplyPalette(this);

		if(m_bTopLevel)
		{
			UpdateFromInObject();
		}
	}

	/// <summary>
	/// ButtonOK also carries DialogResult.OK, so a modal dialog closes with OK after m_ObjectOut is
	/// filled. Cancel leaves m_ObjectOut untouched.
	/// </summary>
	private void ButtonOK_Click(object sender, System.EventArgs e)
	{
		UpdateOutObject();
	}
	#endregion
	
	#region Component Designer generated code
	private NButton ButtonOK;
	private NButton ButtonCancel;
    private System.Windows.Forms.PropertyGrid PropertyGrid;

	private System.ComponentModel.Container components = null;
	private System.Windows.Forms.Panel panelButtons;
	private System.Windows.Forms.Panel ObjectPanel;

	/// <summary>
	/// m_UserControl is disposed with the form, including one passed in through the constructor or
	/// SetUserControl.
	/// </summary>
	protected override void Dispose( bool disposing )
    {
        if (disposing)
        {
            if (components != null)
            {
                components.Dispose();
            }

            if (m_UserControl != null)
            {
                m_UserControl.Dispose();
            }
        }

        base.Dispose( disposing );
    }
	private void InitializeComponent()
	{
		this.ButtonOK = new Nevron.UI.WinForm.Controls.NButton();
		this.ButtonCancel = new Nevron.UI.WinForm.Controls.NButton();
		this.ObjectPanel = new System.Windows.Forms.Panel();
		this.panelButtons = new System.Windows.Forms.Panel();
		this.panelButtons.SuspendLayout();
		this.SuspendLayout();
		// 
		// ButtonOK
		// 
		this.ButtonOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
		this.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK;
		this.ButtonOK.Location = new System.Drawing.Point(297, 10);
		this.ButtonOK.Name = "ButtonOK";
		this.ButtonOK.TabIndex = 26;
		this.ButtonOK.Text = "OK";
		this.ButtonOK.Click += new System.EventHandler(this.ButtonOK_Click);
		// 
		// ButtonCancel
		// 
		this.ButtonCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
		this.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
		this.ButtonCancel.Location = new System.Drawing.Point(379, 10);
		this.ButtonCancel.Name = "ButtonCancel";
		this.ButtonCancel.TabIndex = 27;
		this.ButtonCancel.Text = "Cancel";
		// 
		// ObjectPanel
		// 
		this.ObjectPanel.Dock = System.Windows.Forms.DockStyle.Fill;
		this.ObjectPanel.Location = new System.Drawing.Point(0, 0);
		this.ObjectPanel.Name = "ObjectPanel";
		this.ObjectPanel.Size = new System.Drawing.Size(462, 307);
		this.ObjectPanel.TabIndex = 29;
		// 
		// panelButtons
		// 
		this.panelButtons.Controls.Add(this.ButtonOK);
		this.panelButtons.Controls.Add(this.ButtonCancel);
		this.panelButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
		this.panelButtons.Location = new System.Drawing.Point(0, 307);
		this.panelButtons.Name = "panelButtons";
		this.panelButtons.Size = new System.Drawing.Size(462, 40);
		this.panelButtons.TabIndex = 30;
		// 
		// NObjectForm
		// 
		this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
		this.ClientSize = new System.Drawing.Size(462, 347);
		this.Controls.Add(this.ObjectPanel);
		this.Controls.Add(this.panelButtons);
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "NObjectForm";
		this.ShowInTaskbar = false;
		this.Text = "NObjectForm";
		this.Load += new System.EventHandler(this.NObjectForm_Load);
		this.panelButtons.ResumeLayout(false);
		this.ResumeLayout(false);

	}
	#endregion

	#region Public Methods
	/// <summary>
	/// Once this is set, UpdateFromInObject reuses the control and skips clearing the panel, the
	/// PropertyGrid fallback and the type-name caption. A null argument throws at the Dock
	/// assignment.
	/// </summary>
	public void SetUserControl(NObjectUserControl userControl)
	{
		m_UserControl = userControl;
		m_UserControl.Dock = DockStyle.Fill;
		ObjectPanel.Controls.Add(m_UserControl);
	}
	/// <summary>
	/// Non-top-level forms collapse the button panel. m_ObjectIn must implement ICloneable; only
	/// its clone is edited.
	/// </summary>
	public void UpdateFromInObject()
	{
		if(!m_bTopLevel)
		{
			panelButtons.Enabled = false;
			panelButtons.Visible = false;
			panelButtons.Size		= new Size(0,0);
		}

		if(m_ObjectIn == null)
		{
			return;
		}

		m_Object = ((ICloneable)m_ObjectIn).Clone();

		// Update the references
		if(m_ExplicitParent != null && (m_Object is INReferenceHolder))
		{
			(m_Object as INReferenceHolder).UpdateReferences(m_ExplicitParent);
		}

		string caption = this.Text;

		if(m_UserControl != null)
		{
			m_UserControl.UpdateFromObject(m_Object);
			caption = m_UserControl.GetCaption();
		}
		else
		{
			// Remove all old controls
			ObjectPanel.Controls.Clear();

			bool userControlShown = false;

			// A control supplied by the object takes precedence over the explicit one. Setting
			// m_bAllowUserControl to false forces the PropertyGrid path.
			if((m_Object is INUserControlProvider) || m_ExplicitUserControl != null)
			{
				if(m_bAllowUserControl)
				{
					if(m_Object is INUserControlProvider)
					{
						m_UserControl = (m_Object as INUserControlProvider).GetUserControl();
					}
					else
					{
						m_UserControl = m_ExplicitUserControl;
					}
					m_UserControl.Dock = DockStyle.Fill;
					ObjectPanel.Controls.Add(m_UserControl);
					m_UserControl.UpdateFromObject(m_Object);
					caption = m_UserControl.GetCaption();

					userControlShown = true;
				}
			}

			// On this path m_UserControl stays null, so UpdateOutObject clones m_Object without an
			// UpdateObject call.
			if(!userControlShown)
			{
				PropertyGrid = new System.Windows.Forms.PropertyGrid();
				PropertyGrid.Dock = DockStyle.Fill;
				PropertyGrid.SelectedObject = m_Object;
				ObjectPanel.Controls.Add(PropertyGrid);
				PropertyGrid.Refresh();
			}

			// An empty caption falls back to the full type name; a System.Object, for example,
			// gives "System.Object Object Editor".
			if(caption.Length == 0)
			{
				caption = m_Object.GetType().ToString() + " Object Editor";
			}

			NUIManager.ApplyPalette(ObjectPanel);			
		}
		this.Text = caption;			
	}
	/// <summary>
	/// This does nothing unless UpdateFromInObject has produced m_Object. UpdateObject takes
	/// m_Object by ref and may replace the instance.
	/// </summary>
	public void UpdateOutObject()
	{
		if(m_Object == null)
		{
			return;
		}

		// Whenever a user control is shown, m_Object is written back through it. A property
		// grid edits m_Object in place, so nothing needs copying for that path.
		if(m_UserControl != null)
		{
			m_UserControl.UpdateObject(ref m_Object);
		}

		// The output is a separate clone from the instance the editor still holds.
		m_ObjectOut = ((ICloneable)m_Object).Clone();
	}

	#endregion

	#region Fields
    /// <summary>
    /// The caller sets m_ObjectIn before loading. m_ObjectOut stays null until the first successful
    /// UpdateOutObject.
    /// </summary>
    public object m_ObjectIn;
    public object m_Object;
    public object m_ObjectOut;

    public bool m_bAllowUserControl;
	public INReferenceProvider m_ExplicitParent;

	/// <summary>
	/// Fixed at construction; it controls automatic loading on Load and whether the OK and Cancel
	/// panel is shown.
	/// </summary>
	private bool m_bTopLevel;
	#endregion

	#region User Control Fields
	public NObjectUserControl m_UserControl;
	public NObjectUserControl m_ExplicitUserControl;
	#endregion
}
}
