using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using Nevron.GraphicsCore;

namespace Nevron.UI.WinForm.Controls
{
[
ToolboxBitmap(typeof(NTabControl), "Resources.ToolboxBitmaps.NTabControl.bmp"),
Designer(typeof(TabControlDesigner)),
LicenseProvider(typeof(DecoratorLicenseProvider)),
DefaultProperty("TabPages"), DefaultEvent("SelectedTabChanged")
]
public class NTabControl : System.Windows.Forms.UserControl, INRendererProvider, INPaletteProvider, INImageListProvider, INUpdateable
{
internal NTabControlRenderer m_Renderer;
internal int contentInset;
internal bool isPainted;
internal bool useThemeBackground;
internal bool isDisposing;
internal NTabStripPanel tabHost;
internal NTabPageCollection tabPages;
private static object EventSelectedTabChanged;

public NTabControl()
{
NUIManager.ValidateLicense(this.GetType(), Nevron.Utility.EditionType.Standard);

// set a some control styles
this.SetStyle(ControlStyles.UserPaint, true);
this.SetStyle(ControlStyles.DoubleBuffer, true);
this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
this.SetStyle(ControlStyles.ResizeRedraw, true);

// create the custom renderer for the control
m_Renderer = this.CreateRendererCore();

// initialize members
contentInset = 1;
useThemeBackground = false;

// create the tab strip
tabHost = new NTabStripPanel(this);
// hook to the selected tab changed event of the tabs control
tabHost.m_TabStrip.SelectedTabChanged += new EventHandler(this.TabStrip_SelectedTabChanged);

this.Init();
// create the collection of tab pages
tabPages = new NTabPageCollection(this);
this.UpdateTabStripColors();
}
static NTabControl()
{
	EventSelectedTabChanged = new object();
}

// Events
public event EventHandler SelectedTabChanged
{
	add
	{
		this.Events.AddHandler(EventSelectedTabChanged, value);
		return;
	}
	remove
	{
		this.Events.RemoveHandler(EventSelectedTabChanged, value);
		return;
	}
}

// Event Raisers
protected override void OnVisibleChanged(EventArgs e)
{
	base.OnVisibleChanged(e);

	if (this.Visible)
	{
		this.tabHost.m_TabStrip.Init();
	}
	return;
}

protected override void InitLayout()
{
	base.InitLayout();
	this.Init();
	return;
}

protected override void OnEnabledChanged(EventArgs e)
{
	this.tabHost.UpdateLayout();
	base.OnEnabledChanged(e);
	return;
}

protected override void OnParentChanged(EventArgs e)
{
	base.OnParentChanged(e);
	this.UpdateTabStripColors();
	return;
}

protected override void OnParentBackColorChanged(EventArgs e)
{
	base.OnParentBackColorChanged(e);
	this.UpdateTabStripColors();
	return;
}

protected override void OnFontChanged(EventArgs e)
{
	base.OnFontChanged(e);
	this.Init();
	return;
}

protected override void OnParentFontChanged(EventArgs e)
{
	base.OnParentFontChanged(e);
	this.Init();
	return;
}


protected override void Dispose(bool disposing)
{
	// suppress any SelectionChanged events thrown when tabs are removed
	this.isDisposing = true;

	if (disposing)
	{
		if (m_Renderer != null)
			m_Renderer.Dispose();
	}

	base.Dispose(disposing);
	return;
}

protected override void OnControlAdded(ControlEventArgs e)
{
	Control control = e.Control;

	if (control is NTabStripPanel) return;

	// only NTabPage controls can be added to the control
	if (!(control is NTabPage))
	{
		throw new ArgumentException("You may add only NTabPage controls to a NTabControl!");
	}

	NTabPage page = e.Control as NTabPage;
	this.RemoveTabPage(page);
	this.AddTabPage(page);

	base.OnControlAdded(e);
	return;
}
protected override void OnControlRemoved(ControlEventArgs e)
{
	// NTabControl should contain only NTabPage controls
	if (!(e.Control is NTabPage)) return;

	// Remove the corresponding tab
	NTabPage page = e.Control as NTabPage;
	this.RemoveTabPage(page);

	base.OnControlRemoved(e);
	return;
}

protected override void OnLoad(EventArgs e)
{
	base.OnLoad(e);
	// Draw correct selected tab colors
	this.ApplyPalette(null);
	return;
}

protected override void OnPaint(PaintEventArgs e)
{
	isPainted = true;
	m_Renderer.DrawParentBorder(e.Graphics);
	return;
}
protected override void OnPaintBackground(PaintEventArgs e)
{
	// if the theme background is not requested or not available
	if ((!useThemeBackground) || (!m_Renderer.m_Palette.IsXPThemeEnabled))
	{
		base.OnPaintBackground(e);
		return;
	}

	Rectangle rect = this.GetContentRectangle();
	// slightly enlarge the drawing rect
	rect.Inflate(1, 1);
	Graphics grfx = e.Graphics;
	int part = 10;
	int state = 1;

	if (tabHost.m_TabStrip.TabAlign == TabAlign.Top)
	{
		// do not rotate the graphics
		Nevron.Utility.NUxTheme.DrawThemeBackground(Nevron.Utility.WindowClass.TAB, grfx, part, state, rect);
	}
	else
	{

		Rectangle rctNoTransRotation = new Rectangle(0, 0, 1, 1);
		Rectangle rctAfterRotation = new Rectangle(0, 0, 1, 1);

		Matrix rotationAndTranslation = new Matrix();

		// save old transform matrix
		Matrix oldTransform = grfx.Transform;
		// if TabAlign left then rotate counterclockwise
		if (tabHost.m_TabStrip.TabAlign == TabAlign.Left)
		{
			// special translation rect for NO ROTATION
			rctNoTransRotation = new Rectangle(0, 0, rect.Height, rect.Width);
			rctAfterRotation = rctNoTransRotation;

			// LEFT_TOP system to LEFT_BOTTOM system
			rotationAndTranslation.Translate(rect.Left, rect.Bottom);
			// Rotation 90 grad counterclockwise
			rotationAndTranslation.Rotate(-90, MatrixOrder.Prepend);
			// new origin lays to LEFT BOTTOM corner of the rectangle
		}
		else if (tabHost.m_TabStrip.TabAlign == TabAlign.Right)
		{
			// special translation rect for NO ROTATION
			rctNoTransRotation = new Rectangle(0, 1, rect.Height, rect.Width);
			rctAfterRotation = new Rectangle(0, 1, rect.Height, rect.Width);

			// LEFT TOP to RIGHT TOP
			rotationAndTranslation.Translate(rect.Right, rect.Top);
			// Rotation 90 grad clockwise
			rotationAndTranslation.Rotate(90, MatrixOrder.Prepend);
			// new origin lays to RIGHT TOP corner of the rect.
		}
		else if (tabHost.m_TabStrip.TabAlign == TabAlign.Bottom)
		{
			// special translation rect for NO ROTATION
			rctNoTransRotation = new Rectangle(0, 0, rect.Width, rect.Height);
			rctAfterRotation = new Rectangle(0, 1, rect.Width, rect.Height);

			rotationAndTranslation.Translate(rect.Right, rect.Bottom);
			rotationAndTranslation.Rotate(-180, MatrixOrder.Prepend);
		}

		//create off screen bitmap
		Bitmap offscreenImg = new Bitmap(rctNoTransRotation.Width,
			rctNoTransRotation.Height);

		Graphics offscreenGraphics = Graphics.FromImage(offscreenImg);

		// clear the offscreen bitmap
		offscreenGraphics.Clear(base.BackColor);
		// draw the theme background
		Nevron.Utility.NUxTheme.DrawThemeBackground(Nevron.Utility.WindowClass.TAB, offscreenGraphics, part, state, rctNoTransRotation);

		// set the transformation matrix for the graphics object
		grfx.Transform = rotationAndTranslation;
		//draw the rotated bitmap
		grfx.DrawImage(offscreenImg, rctAfterRotation);
		// restore old transform
		grfx.Transform = oldTransform;

		// cleanup

		offscreenGraphics.Dispose();
		offscreenImg.Dispose();
		rotationAndTranslation.Dispose();
	}

	return;
}

protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
{
	int minSize = this.tabHost.m_TabStrip.m_iHeight;

	width = Math.Max(minSize + 20, width);
	height = Math.Max(minSize + 20, height);

	base.SetBoundsCore (x, y, width, height, specified);

	this.LayoutTabStrip();
	return;
}

// Public Properties
[Browsable(false)]
[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
public NUIRenderer Renderer
{
	get
	{
		return m_Renderer;
	}

	set
	{
		if (!(value is NTabControlRenderer))
			throw new ArgumentException("You should assign a valid NTabControlRenderer to a NTabControl");

		value.m_Palette.Copy(m_Renderer.m_Palette);
		value.m_Palette.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;
		m_Renderer = value as NTabControlRenderer;
		m_Renderer.m_Parent = this;

		this.Refresh();
	}
}
[
Category("Nevron.PaletteProvider"),
DefaultValue(PaletteInheritance.All),
Description("Gets or sets a value which Palette value will be applied on a higher level Palette change.")
]
public PaletteInheritance PaletteInheritance
{
	get
	{
		return Palette.m_PaletteInheritance;
	}
	set
	{
		Palette.m_PaletteInheritance = value;
	}
}
[
Category("Nevron.PaletteProvider"),
Description("Gets or sets the NPalette used to render the control."),
DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
NRunTimeBrowsable(true)
]
public NPalette Palette
{
	get
	{
		return m_Renderer.m_Palette;
	}
	set
	{
		if (value == null)
		{
			throw new ArgumentException("You may not assign a null as a Palette!");
		}
		value.m_PaletteInheritance = this.m_Renderer.m_Palette.m_PaletteInheritance;
		m_Renderer.Palette = value;
		this.Refresh();
	}
}
#if NObfuscatorIncluded
[NObfuscatorVisibleAttribute(false)]
#endif
private bool ShouldSerializePalette()
{
	return m_Renderer.m_Palette.ShouldSerialize();
}

// Public Methods
public virtual void ApplyPalette(NPalette palette)
{
	if (palette != null)
	{
		m_Renderer.m_Palette.Copy(palette);
	}

	this.Init();
	NUIManager.UpdateChildControls(this, m_Renderer.m_Palette);

	this.BackColor = m_Renderer.m_Palette.m_ColorTable.m_Control.Color;
	this.ForeColor = m_Renderer.m_Palette.m_ColorTable.m_ControlText.Color;
	this.UpdateTabStripColors();
		
	this.Invalidate(true);
	return;
}
public void UpdateFrom(object from)
{
	if (!(from is NTabControl))
	{
		throw new ArgumentException("The object to update from should be a NTabControl!");
	}

	NUISystem.CopyCloneableFields(from, this);

	NTabControl from_control = from as NTabControl;
	NControlHelper.CopyControlValues(from_control, this);

	tabHost.m_TabStrip.TextOrientation = from_control.TextOrientation;
	tabHost.m_bShowScroll = from_control.HasArrows;
	tabHost.m_bShowClose = from_control.HasClose;
	tabHost.m_TabStrip.TabCurveWidth = from_control.TabCurveWidth;
	
	tabHost.m_TabStrip.ShowToolTips = from_control.ShowToolTips;
	tabHost.m_TabStrip.AllowTabReorder = from_control.AllowTabReorder;
	tabHost.m_TabStrip.HotTrack = from_control.HotTrack;

	tabHost.m_TabStrip.ShowFocusRect = from_control.ShowFocusRect;

	for (int i = 0; i < tabPages.Count; i++)
	{
		try
		{
			tabPages[i].UpdateFrom(from_control.tabPages[i]);
		}
		catch
		{
			break;
		}
	}

	// copy the palette
	m_Renderer.m_Palette.Copy(from_control.Palette);
	this.ImageList = from_control.ImageList;
	this.SelectedIndex = from_control.SelectedIndex;

	this.Init();
	return;
}

// Virtuals
protected virtual void OnSelectedTabChanged()
{
	NTab currentTab = this.tabHost.m_TabStrip.SelectedTab;
		
	if (currentTab == null)
		return;
		
	if ((this.IsHandleCreated)&&(isPainted))
		NControlHelper.BeginUpdate(this);

	NTabPage page = currentTab.m_Param as NTabPage;

	if (page != null)
	{
		// hide all pages
		tabPages.HideAll(page);
		// set the visibility of the current one
		page.Visible = true;
	}

	tabHost.EnsureVisible(currentTab);

	if ((this.IsHandleCreated)&&(isPainted))
		NControlHelper.EndUpdate(this, true);

	if (base.DesignMode)
	{
		this.ComponentChanged();
	}

	EventHandler eh = this.Events[EventSelectedTabChanged] as EventHandler; 

	if (eh!=null)
		eh(this, EventArgs.Empty);
	return;
}

protected virtual NTabControlRenderer CreateRendererCore()
{
	return new NTabControlRenderer(this);
}
protected internal virtual void Init()
{
	// BeginUpdate
	if ((this.IsHandleCreated)&&(isPainted))
		NControlHelper.BeginUpdate(this);

	bool windowsDefaultMode = (m_Renderer.m_Palette.m_Scheme == ColorScheme.WindowsDefault) &&
		(!m_Renderer.m_Palette.m_ThemeEnabled);

	// init border thickness
	int borderThickness = windowsDefaultMode ? 2 : 1;

	contentInset = borderThickness;

	// initialize the tabs
	this.tabHost.m_TabStrip.Init();
	// redock the tabs strip
	Size tabStripSize = this.tabHost.m_TabStrip.Size;

	this.DockPadding.All = contentInset + 4;

	switch (tabHost.m_TabStrip.TabAlign)
	{
	case TabAlign.Top:
		DockPadding.Top += tabStripSize.Height;
		tabHost.Height = tabStripSize.Height;
		break;
	case TabAlign.Bottom:
		DockPadding.Bottom += tabStripSize.Height;
		tabHost.Height = tabStripSize.Height;
		break;
	case TabAlign.Left:
		DockPadding.Left += tabStripSize.Width;
		tabHost.Width = tabStripSize.Width;
		break;
	case TabAlign.Right:
		DockPadding.Right += tabStripSize.Width;
		tabHost.Width = tabStripSize.Width;
		break;
	}

	tabHost.m_TabStrip.Location = new Point(0, 0);

	this.LayoutTabStrip();

	// EndUpdate
	if ((this.IsHandleCreated)&&(isPainted))
		NControlHelper.EndUpdate(this, true);
	return;
}

// Event handlers
#region EVENT HANDLERS

private void TabStrip_SelectedTabChanged(object sender, EventArgs e)
{
	// event surpressed ?
	if (isDisposing)
		return;
	
	this.OnSelectedTabChanged();
	return;
}

#endregion

// Internals
#region INTERNALS
internal void LayoutTabStrip()
{
	if ((tabPages == null)||(tabPages.Count == 0))
	{
		if (tabHost != null)
		{
			tabHost.Size = Size.Empty;
			tabHost.Visible = false;
		}
			
		return;
	}

	this.tabHost.Visible = true;
	this.UpdateTabStripColors();

	bool windowsDefaultMode = (m_Renderer.m_Palette.m_Scheme == ColorScheme.WindowsDefault) &&
	(!m_Renderer.m_Palette.m_ThemeEnabled);

	// if Multi document offset the strip by the border thickness
	int effectiveBorder = tabHost.m_TabStrip.TabStyle == TabStyle.MultiDocument ? contentInset : 0;

	Size tabStripSize = tabHost.m_TabStrip.Size;

	switch (tabHost.m_TabStrip.TabAlign)
	{
		case TabAlign.Top:
		{				
			if(windowsDefaultMode)
			{
				this.tabHost.Location = new Point(effectiveBorder, effectiveBorder);
				this.tabHost.Width = this.Width - 2 * effectiveBorder;
			}
			else
			{
				this.tabHost.Location = new Point(effectiveBorder,
					effectiveBorder );
				this.tabHost.Width = this.Width - 2 * effectiveBorder;
			}
		}
		break;

		case TabAlign.Bottom:
		{
			if(windowsDefaultMode)
			{
				this.tabHost.Location = new Point(effectiveBorder,
					Height - tabStripSize.Height - effectiveBorder);
				this.tabHost.Width = this.Width - 2 * effectiveBorder;
			}
			else
			{
				this.tabHost.Location = new Point(effectiveBorder ,
					Height - tabStripSize.Height  - effectiveBorder );
				this.tabHost.Width = this.Width - 2 * effectiveBorder;
			}
		}
		break;

		case TabAlign.Left:
		{
			if(windowsDefaultMode)
			{
				this.tabHost.Location = new Point(effectiveBorder,  effectiveBorder  );
				this.tabHost.Height = this.Height - 2 * effectiveBorder;
			}
			else
			{
				this.tabHost.Location = new Point(effectiveBorder ,
					  effectiveBorder);
				this.tabHost.Height = this.Height - 2 * effectiveBorder;
			}
		}
		break;

		case TabAlign.Right:
		{
			if(windowsDefaultMode)
			{
				this.tabHost.Location = new Point(Width - tabStripSize.Width - effectiveBorder,
				effectiveBorder );
				this.tabHost.Height = this.Height - 2 * effectiveBorder;
			}
			else
			{
				this.tabHost.Location = new Point(Width - tabStripSize.Width - effectiveBorder ,
					effectiveBorder);
				this.tabHost.Height = this.Height - 2 * effectiveBorder;
			}
		}
		break;
	}

	this.tabHost.UpdateLayout();
	return;
}

internal void UpdateTabStripColors()
{
	if (this.Parent == null)
		return;
		
	Color parentColor;
	parentColor = this.Parent.BackColor;

	if (tabHost.m_TabStrip.TabStyle != TabStyle.MultiDocument)
	{
		tabHost.BackColor = parentColor;
		tabHost.m_TabStrip.BackColor = parentColor;
		tabHost.m_ButtonPanel.BackColor = parentColor;
	}
	else
	{
		Color backgroundColor = m_Renderer.m_Palette.m_ColorTable.m_Control.Light;

		backgroundColor = System.Windows.Forms.ControlPaint.Light(backgroundColor);
		backgroundColor = System.Windows.Forms.ControlPaint.Light(backgroundColor);

		tabHost.BackColor = backgroundColor;
		tabHost.m_TabStrip.BackColor = backgroundColor;
		tabHost.m_ButtonPanel.BackColor = backgroundColor;
	}

	return;
}
internal void ComponentChanging()
{
	IComponentChangeService changeService = (IComponentChangeService)this.GetService(typeof(IComponentChangeService));
	changeService.OnComponentChanging(this, null);
	return;
}
internal void ComponentChanged()
{
	IComponentChangeService changeService = (IComponentChangeService)this.GetService(typeof(IComponentChangeService));
	changeService.OnComponentChanged(this, null, null, null);
	return;
}
internal Rectangle GetContentRectangle()
{
	NPalette pt = m_Renderer.m_Palette;
	Rectangle rect = this.ClientRectangle;

	// just do not remove the pages because we want to inflate
	// the -1  in order to redraw the thin border
	if (tabHost.m_TabStrip.TabStyle == TabStyle.MultiDocument)
	{
		rect.Width -= 1;
		rect.Height -= 1;
		return rect;
	}

	bool windowsDefaultMode = (pt.m_Scheme == ColorScheme.WindowsDefault) &&	(pt.m_ThemeEnabled);
	bool whidbeyMode = (pt.m_Scheme == ColorScheme.WindowsDefault) && (!pt.m_ThemeEnabled);

	int minBorderThickness = (windowsDefaultMode) ? contentInset : contentInset;

	switch (tabHost.m_TabStrip.TabAlign)
	{
	case TabAlign.Top:	
		rect = new Rectangle(0 , tabHost.Bottom - minBorderThickness , Width - 1 , Height - tabHost.Height);
		if (whidbeyMode)
			rect.Height += 1;
		break;

	case TabAlign.Bottom:
		rect = new Rectangle(0, 0, Width - 1, Height - tabHost.Height + 1);
		break;

	case TabAlign.Left:
		rect = new Rectangle(tabHost.Width - minBorderThickness, 0, Width - tabHost.Width + minBorderThickness - 1, Height - 1);
		break;

	case TabAlign.Right:		
		rect = new Rectangle(0, 0, Width - tabHost.Width, Height - 1);
		if (whidbeyMode)
			rect.Width += 1;
		break;
	}

	rect.X = Math.Max(0, rect.X);
	rect.Y = Math.Max(0, rect.Y);
	rect.Width = Math.Min(rect.Width, this.Width - 1);
	rect.Height = Math.Min(rect.Height, this.Height - 1);

	return rect;
}
internal void RemoveTabPage(NTabPage page)
{
	tabPages.RemoveSilently(page);

	// remove the page's tab from the tabcontrol
	NTab pageTab = page.m_Tab;
		

	if (pageTab == null)
		return;

	tabHost.m_TabStrip.Tabs.Remove(pageTab);
	page.m_Tab = null;

	// dispose the pageTab
	pageTab.Dispose();

	this.Init();
}
internal void AddTabPage(NTabPage page)
{
	tabPages.MoveToEnd(page);

	// create NTab for the Page
	NTab pageTab = new NTab(page);
	page.m_Tab = pageTab;
	page.InitTab();

	tabHost.m_TabStrip.Tabs.Add(pageTab);
	this.Init();
}
#endregion

//Public Properties
#region PUBLIC PROPERTIES
[Browsable(false)]
public new bool DesignMode
{
	get
	{
		return (base.DesignMode);
	}
}
[
Category("Nevron.TabControl"),
Description("Gets the NTabPageCollection for that tab control."),
DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
]
public NTabPageCollection TabPages
{
	get
	{
		return tabPages;
	}
}
#if NObfuscatorIncluded
[NObfuscatorVisibleAttribute(false)]
#endif
private bool ShouldSerializeTabPages()
{
	return false;
}
[
Category("Nevron.TabControl"),
DefaultValue(TabAlign.Top),
Description("Gets or sets the tab alignment for the tab control.")
]
public TabAlign TabAlign
{
	get
	{
		return tabHost.m_TabStrip.TabAlign;
	}
	set
	{
		if (tabHost.m_TabStrip.TabAlign == value)
			return;
			
		// change the tab align
		tabHost.m_TabStrip.TabAlign = value;
		this.Init();
		this.Refresh();
	}
}
[
Category("Nevron.TabControl"),
DefaultValue(TabStyle.Standard),
Description("Gets or sets the style of the tabs.")
]
public TabStyle TabStyle
{
	get
	{
		return this.tabHost.m_TabStrip.TabStyle;
	}
	set
	{
		if (tabHost.m_TabStrip.TabStyle == value)
			return;

		this.tabHost.m_TabStrip.TabStyle = value;

		this.Init();
		UpdateTabStripColors();
	}
}
[
Category("Nevron.TabControl"),
DefaultValue(Nevron.UI.TextOrientation.Horizontal),
Description("Gets or sets the orientation for the tabs text.")
]
public Nevron.UI.TextOrientation TextOrientation
{
	get
	{
		return this.tabHost.m_TabStrip.TextOrientation;
	}
	set
	{
		if (tabHost.m_TabStrip.TextOrientation == value)
			return;
		
		// change the mode
		tabHost.m_TabStrip.TextOrientation = value;
		this.Init();
	}
}
[
Category("Nevron.TabControl"),
DefaultValue(true),
Description("Gets or sets a value indicating whether the tab control will have scroll arrows.")
]
public bool HasArrows
{
	get
	{
		return this.tabHost.m_bShowScroll;
	}
	set
	{
		if (value == tabHost.m_bShowScroll)
			return;

		this.tabHost.m_bShowScroll = value;

		// remove the arrow buttons if not needed
		if (!value)
		{
			tabHost.m_ButtonPanel.Controls.Remove(tabHost.m_ButtonScrollLeft);
			tabHost.m_ButtonPanel.Controls.Remove(tabHost.m_ButtonScrollRight);
		}
		this.tabHost.UpdateLayout();
	}
}
[
Category("Nevron.TabControl"),
DefaultValue(false),
Description("Gets or sets a value indicating whether the tab control will have a close button.")
]
public bool HasClose
{
	get
	{
		return this.tabHost.m_bShowClose;
	}
	set
	{
		if (value == tabHost.m_bShowClose)
			return;

		this.tabHost.m_bShowClose = value;

		// remove the close button if not needed
		if (!value)
		{
			tabHost.m_ButtonPanel.Controls.Remove(tabHost.m_ButtonClose);
		}
		this.tabHost.UpdateLayout();
	}
}
[
Category("Nevron.TabControl"),
DefaultValue(20),
Description("Gets or sets the tab height of the control.")
]
public int TabHeight
{
	get
	{
		return tabHost.m_TabStrip.m_iHeight;
	}
	set
	{
		if (value == tabHost.m_TabStrip.m_iHeight)
			return;

		if (value < 10)
			throw new ArgumentException("Minimum tab height is 10 pixels.");

		tabHost.m_TabStrip.m_iHeight = value;
		this.tabHost.m_ButtonSize = new Size(value - 4, value - 4);
		this.Init();
		this.tabHost.Refresh();
	}
}
[
Category("Nevron.TabControl"),
DefaultValue(4),
Description("Gets or sets the width of the curve that is used to round the tabs.")
]
public int TabCurveWidth
{
	get
	{
		return tabHost.m_TabStrip.TabCurveWidth;
	}
	set
	{
		if (value == tabHost.m_TabStrip.TabCurveWidth)
			return;

		tabHost.m_TabStrip.TabCurveWidth = value;

		if (tabHost.m_TabStrip.Tabs.Count > 0)
			tabHost.m_TabStrip.Init();

		tabHost.Refresh();
	}
}
[
Category("Nevron.TabControl"),
DefaultValue(true),
Description("Gets or sets a value whether a tooltip (if any) should be displayed when the mouse hovers a tab.")
]
public bool ShowToolTips
{
	get
	{
		return tabHost.m_TabStrip.ShowToolTips;
	}
	set
	{
		tabHost.m_TabStrip.ShowToolTips = value;
	}
}
[
Category("Nevron.TabControl"),
DefaultValue(null),
Description("Gets or sets the image list associated with the tab control.")
]
public ImageList ImageList
{
	get
	{
		return tabHost.m_TabStrip.ImageList;
	}
	set
	{
		tabHost.m_TabStrip.ImageList = value;
		tabHost.m_TabStrip.Init();
	}
}
[Browsable(false),
DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
public NTabPage SelectedTab
{
	get
	{
		NTab currentTab = this.tabHost.m_TabStrip.SelectedTab;
		if (currentTab == null)
			return null;

		return currentTab.m_Param as NTabPage;
	}
	set
	{
		NTab tabPage = tabPages.FindTab(value);

		if (tabPage != null)
			this.tabHost.m_TabStrip.SetSelected(tabPage);
	}
}
[Browsable(false)]
public int SelectedIndex
{
	get
	{
		return this.tabHost.m_TabStrip.Tabs.IndexOf(this.tabHost.m_TabStrip.SelectedTab);
	}
	set
	{
		if (value < 0 || value > tabHost.m_TabStrip.Tabs.Count - 1)
			return;

		NTab pageTab = this.tabHost.m_TabStrip.Tabs[value];
		this.tabHost.m_TabStrip.SetSelected(pageTab);
	}
}
[
Category("Nevron.TabControl"),
DefaultValue(false),
Description("Gets or sets a value whether user can reorder tabs using mouse dragging.")
]
public bool AllowTabReorder
{
	get
	{
		return tabHost.m_TabStrip.AllowTabReorder;
	}
	set
	{
		tabHost.m_TabStrip.AllowTabReorder = value;
	}
}
[
Category("Nevron.TabControl"),
DefaultValue(true),
Description("Gets or sets a value whether each tab will display feedback when hovered.")
]
public bool HotTrack
{
	get
	{
		return tabHost.m_TabStrip.HotTrack;
	}
	set
	{
		tabHost.m_TabStrip.HotTrack = value;
	}
}
[
Category("Nevron.TabControl"),
DefaultValue(true),
Description("Gets or sets a value whether a selected tab will display focus rect.")
]
public bool ShowFocusRect
{
	get
	{
		return tabHost.m_TabStrip.ShowFocusRect;
	}
	set
	{
		tabHost.m_TabStrip.ShowFocusRect = value;
		this.Refresh();
	}
}

// Hidden Properties
[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
public new Color BackColor
{
	get
	{
		return base.BackColor;
	}
	set
	{
		base.BackColor = value;
	}
}
#if NObfuscatorIncluded
[NObfuscatorVisibleAttribute(false)]
#endif
private bool ShouldSerializeBackColor()
{
	return false;
}
[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
public new Color ForeColor
{
	get
	{
		return base.ForeColor;
	}
	set
	{
		base.ForeColor = value;
	}
}
#if NObfuscatorIncluded
[NObfuscatorVisibleAttribute(false)]
#endif
private bool ShouldSerializeForeColor()
{
	return false;
}
// Hidden Properties
[Browsable(false)]
public bool Selectable
{
	get
	{
		return this.tabHost.m_TabStrip.Selectable;
	}
	set
	{
		this.tabHost.m_TabStrip.Selectable = value;
	}
}
[
Category("Nevron.TabControl"),
DefaultValue(false),
Description("Gets or sets a value whether a theme background when current color scheme is WindowsDefault.")
]
public bool DrawThemeBackground
{
	get
	{
		return useThemeBackground;
	}
	set
	{
		if (useThemeBackground == value)
			return;

		this.useThemeBackground = value;
		this.Invalidate(true);
	}
}
#endregion
}
}
