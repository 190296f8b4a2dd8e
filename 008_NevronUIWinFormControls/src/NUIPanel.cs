#region Using directives

using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Nevron.Utility;
using Nevron.UI;
using Nevron.UI.WinForm.Design;

#endregion

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// NUIPanel is an implementation of a System.Windows.Forms.Panel with support for
	/// NPalette, NFillInfo, specific client padding, borders and etc.
	/// </summary>
	[ Designer(typeof(NUIPanelDesigner)) ]
	[ ToolboxBitmap(typeof(NUIPanel), "Resources.ToolboxBitmaps.NUIPanel.bmp") ]
	public partial class NUIPanel : NControl, INScrollableControl, INUIElementHost, INControlBorderProvider, INPaletteProvider
	{
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NUIPanel()
		{
			// Check for a valid license when building the control
			NUIManager.ValidateLicense(this.GetType(), EditionType.Trial);

			// Repaint the whole panel on every resize, because the gradient fill and the border
			// depend on the full size.
			this.SetStyle(ControlStyles.ResizeRedraw, true);

			// Create attributes
			m_ClientPadding = new NPadding();

			// The padding needs a back-reference to this control so that later changes to it reach
			// the panel.
			m_ClientPadding.UpdateReferences(this);

			// Create the palette
			m_Palette = new NUIPalette();
			// Any change to the palette goes back through ApplyPalette, so the children and the
			// colours stay in step with it.
			m_Palette.PaletteChanged += new PaletteChangeEventHandler(OnPaletteChanged);

			// The panel does not have scrollbars by default
			m_bAutoScroll = false;

			// Create the border and the host
			m_Border = new NControlBorder(this);
			// The host must exist before anything reads DisplayRectangle or handles a message.
			// Until it does, DisplayRectangle only deflates by the padding.
			m_UIHost = new NUIPanelElementHost(this);

			// Create the scrollbars
			m_HScroll = new NHScrollInfo();
			m_VScroll = new NVScrollInfo();

			// Make sure that the scrolls have references
			m_HScroll.m_Parent = m_VScroll.m_Parent = this;

			// Set the scroll margin to zero
			m_ScrollMargin		= Size.Empty;
			m_MinScrollSize		= Size.Empty;

			// Create the fill
			m_FillInfo = new NFillInfo();

			// Subscribe to fill info property change events
			m_FillInfo.PropertyChanged += new NPropertyChangedEventHandler(OnFillStylePropertyChanged);

			// Apply default palette
			ApplyPalette(null);
		}

		
		#endregion

		#region Public Methods

		/// <summary>
		/// Applies a palette to the control
		/// </summary>
		/// <param name="palette">Palette to copy to the current one</param>
		public virtual void ApplyPalette(NPalette palette)
		{
			// Copy the palette
			NPalette paletteCurrent = this.Palette;

			// A null palette copies nothing and just reapplies the current palette. The
			// constructor and OnPaletteChanged rely on this.
			if(palette != null)
				paletteCurrent.Copy(palette);
			// Apply the palette changes to the control and its children
			NUIManager.UpdateChildControls(this, paletteCurrent);

			// Refresh
			InitDefaultColors();

			// Recompute the border after InitDefaultColors so that it picks up the new palette
			// colours.
			m_Border.Update();

			this.Invalidate(true);
		}
		
		#endregion

		#region INUIPanel Implementation

		/// <summary>
		/// Gets or sets the NPalette used to render the control.
		/// </summary>
		[Description("Gets or sets the NPalette used to render the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public virtual NPalette Palette
		{
			get
			{
				return m_Palette;
			}
			set
			{
				// A null palette is rejected because palette members are read without null checks
				// elsewhere, for example in DefaultBorderStyle.
				if(value == null)
					throw new ArgumentException("You may not assign null as Palette.");

				// Carry the inheritance setting over to the new palette so that replacing the
				// palette does not reset how it follows a higher-level palette.
				value.m_PaletteInheritance = m_Palette.m_PaletteInheritance;

				m_Palette.PaletteChanged -= new PaletteChangeEventHandler(OnPaletteChanged);
				m_Palette = value;
				m_Palette.PaletteChanged += new PaletteChangeEventHandler(OnPaletteChanged);
				ApplyPalette(null);
				this.Invalidate(true);
			}
		}
		/// <summary>
		/// Gets or sets a value which Palette value will be applied on a higher level Palette change.
		/// </summary>
		[Description("Gets or sets a value which Palette value will be applied on a higher level Palette change.")]
		[DefaultValue(PaletteInheritance.All)]
		public PaletteInheritance PaletteInheritance
		{
			get { return this.Palette.m_PaletteInheritance; }
			set { this.Palette.m_PaletteInheritance = value; }
		}


		/// <summary>
		/// This method is used internally by the designer to detemine whether Palette property
		/// should be serialized.
		/// </summary>
		/// <returns>
		/// true if Palette should be serialized; otherwise false.
		/// </returns>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializePalette()
		{ 
			return m_Palette.ShouldSerialize();
		}

		/// <summary>
		/// Gets the NControlBorder object that manages the border around the control.
		/// </summary>
		[Description("Gets the NControlBorder object that manages the border around the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NControlBorder Border
		{
			get
			{
				return m_Border;
			}
		}

		/// <summary>
		/// This method is used internally by the designer to detemine whether Border property
		/// should be serialized.
		/// </summary>
		/// <returns>
		/// true if Border should be serialized; otherwise false.
		/// </returns>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeBorder()
		{ 
			return NUISystem.ShouldSerializeObject(m_Border);
		}

		/// <summary>
		/// Updates the border.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void UpdateBorder()
		{
			// Without a handle there is no non-client area to recalculate yet.
			if (!this.IsHandleCreated)
				return;
            
			// Setting the same bounds again, then sending WM_NCCALCSIZE, makes Windows recompute
			// the non-client area for the current border width.
			this.SetBoundsCore( this.Left, this.Top, this.Width, this.Height, BoundsSpecified.All );
			NUser32.SendNCCalcSize(this.Handle);
		}

		/// <summary>
		/// Returns the width of the border.
		/// </summary>
		[Browsable(false)]
		public virtual int BorderWidth
		{
			get
			{
				if(m_Border == null)
					return 0;

				BorderStyle3D style = m_Border.StyleValue;

				// NotSet means "use the scheme's default", so the width follows the palette.
				if(style == BorderStyle3D.NotSet)
					style = DefaultBorderStyle;

				// The width in pixels that each border style takes from each side. Styles not
				// listed here take none.
				switch(style)
				{
					case BorderStyle3D.Flat :
					case BorderStyle3D.FlatRounded :
					case BorderStyle3D.FlatDiagonalCornersRounded :
					case BorderStyle3D.Round :
					case BorderStyle3D.Round3D :
						return 1;

					case BorderStyle3D.Round3DGray:
					case BorderStyle3D.Round3DFlatGray:
					case BorderStyle3D.RoundFlatGray:
					case BorderStyle3D.RoundShadow :
						return 2;

					case BorderStyle3D.Round4 :
						return 4;

					default :
						return 0;
				}
			}
		}
		/// <summary>
		/// Gets a value indicating whether the border is in a hot state.
		/// </summary>
		[Browsable(false)]
		public bool IsBorderHot
		{
			get { return true; }
		}
		/// <summary>
		/// Returns a default BorderStyle3D.
		/// </summary>
		[Browsable(false)]
		public virtual BorderStyle3D DefaultBorderStyle
		{
			get
			{
				if(m_Palette.Scheme == ColorScheme.WindowsDefault)
				{
					if(!m_Palette.m_ThemeEnabled)
						return BorderStyle3D.Round3DFlatGray;
				    
					return BorderStyle3D.Flat;
				}
				return BorderStyle3D.Flat;
			}
		}
		/// <summary>
		/// Returns the default base color of borders.
		/// </summary>
		[ Browsable(false) ]
		public Color DefaultBaseBorderColor
		{
			get
			{
				return m_Palette.m_ColorTable.m_Control.Color;
			}
		}


		#endregion

		#region INScrollableControl Implementation

		bool INScrollableControl.HScroll
		{
			get
			{
				return NControlHelper.HScroll(this);
			}
		}

		bool INScrollableControl.VScroll
		{
			get
			{
				return NControlHelper.VScroll(this);
			}
		}

		void INScrollableControl.BaseWindowProc(ref Message m)
		{
			base.WndProc(ref m);
		}

		Rectangle INScrollableControl.WindowRect
		{
			get
			{
				// Only the size of the window rectangle is kept. The rectangle is rebased to 0,0
				// so that it is relative to the window itself.
				Rectangle r = NControlHelper.GetWindowRect(this);
				return new Rectangle(0, 0, r.Width, r.Height);
			}
		}

		/// <summary>
		/// Gets or sets the scroll bar renderer.
		/// </summary>
		[ Browsable(false) ]
		[ DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden) ]
		public NScrollBarElementRenderer ScrollBarRenderer
		{
			get
			{
				// An explicitly set renderer wins. Otherwise a shared renderer is chosen on every
				// call from the current palette, and its palette is overwritten.
				if(m_ScrollBarRenderer != null)
					return m_ScrollBarRenderer;

				NScrollBarElementRenderer renderer = null;
				NPalette palette = this.Palette;

				switch(palette.Scheme)
				{
					case ColorScheme.WindowsDefault :
						renderer = palette.m_ThemeEnabled ? NScrollBarElementRenderer.XPThemes : NScrollBarElementRenderer.New_XP;
						break;
					default:
						if(palette.BlendStyle != BlendStyle.Office2003)
							renderer = NScrollBarElementRenderer.New_FlatStyle;
						else
							renderer = NScrollBarElementRenderer.Office2003;
						break;
				}
				if(renderer != null)
					renderer.m_Palette = palette;

				return renderer;
			}
			set
			{
				m_ScrollBarRenderer = value;

				// The scroll bar width may differ between renderers, so the non-client area is
				// recalculated.
				if(this.IsHandleCreated)
					NUser32.SendNCCalcSize(this.Handle);
			}
		}

		/// <summary>
		/// Updates the scroll bars.
		/// </summary>
		public virtual void UpdateScrollBars()
		{
			m_UIHost.OnInvalidateRequested();
		}

		/// <summary> 
		/// Gets or sets if the control can use its custom scrollbars. 
		/// </summary> 
		bool INScrollableControl.UseCustomScrollBars
		{
			get
			{
				return false;
			}
			set
			{
			}
		}
		#endregion

		#region INUIElementHost Implementation Explicit

		Rectangle INUIElementHost.ElementBounds
		{
			get
			{
				return ClientRectangle;
			}
		}
		INUIElement INUIElementHost.Element
		{
			get
			{
				return null;
			}
			set
			{
				// ignore
			}
		}

		bool INUIElementHost.CanHostElement(INUIElement element)
		{
			return true;
		}
		bool INUIElementHost.DisplayFocusCues
		{
			get
			{
				return this.ShowFocusCues;
			}
		}
		void INUIElementHost.OnFocusRequested(INKeyboardInputElement element)
		{
			// do nothing
		}
		void INUIElementHost.OnLayoutRequested()
		{
			// do nothing
		}
		void INUIElementHost.OnInvalidateRequested(Rectangle bounds)
		{
			m_UIHost.OnInvalidateRequested();
		}
		#endregion

		#region Public Properties

		/// <summary>
		/// Gets the client mouse position.
		/// </summary>
		[ Browsable(false) ]
		[ DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden) ]
		public virtual Point ClientMouse
		{
			get
			{
				if(	this.IsDisposed				||
					!this.Visible)
					return Point.Empty;

				Point ptClient = this.PointToClient(Control.MousePosition);

				// Add the border width because callers work in coordinates that include the
				// non-client border.
				int nBorderSize = this.BorderWidth;

				ptClient.X += nBorderSize;
				ptClient.Y += nBorderSize;

				// With right-to-left layout the vertical bar sits on the left, so shift X past it.
				if(this.RightToLeft == RightToLeft.Yes &&
				    NControlHelper.VScroll(this))
				   ptClient.X += m_UIHost.m_VScrollBar.Width;

				return ptClient;
			}
		}
		/// <summary>
		/// Gets the display rectangle of this control.
		/// </summary>
		public override Rectangle DisplayRectangle
		{
			get
			{
				Rectangle r = this.ClientRectangle;

				// Without auto scroll, or before the host exists, the display area is just the
				// client area minus the padding.
				if (m_UIHost == null || !m_bAutoScroll)
					return NLayoutHelper.ApplyPadding(r, m_ClientPadding);

				// UpdateScrollSize may move the scroll position as a side effect, so it must run
				// before the offsets below are read.
				UpdateScrollSize();

                // The display area is never smaller than the client area. Example: content of
                // 300x900 in a 400x400 client gives 400x900.
                r.Width = Math.Max(m_ScrollSize.Width, r.Width);
                r.Height = Math.Max(m_ScrollSize.Height, r.Height);

				r =	NLayoutHelper.ApplyPadding(r, m_ClientPadding);

				// m_ScrollPosition is always zero or negative, so adding it moves the origin up or
				// left by the amount scrolled.
				if(m_HScroll.IsVisible())
					r.X += m_ScrollPosition.Width;

				if(m_VScroll.Visible)
					r.Y += m_ScrollPosition.Height;

				return r;
			}
		}

		#endregion

		#region Overriden Methods

		/// <summary>
		/// Rises the AttributePropertyChanged event.
		/// </summary>
		/// <param name="attributeFullName">Full name of the attribute which property has changed.</param>
		/// <param name="propertyName">Name of the property changed.</param>
		public override void OnAttributePropertyChanged(string attributeFullName, string propertyName)
		{
			base.OnAttributePropertyChanged (attributeFullName, propertyName);

			this.PerformLayout ();
		}
		protected override void Dispose(bool disposing)
		{
			// Set the flag first so that messages arriving during teardown go only to DefWndProc.
			m_bDisposed = true;

			// Dispose all
			if(disposing && m_Palette != null)
				m_Palette.Dispose();

			base.Dispose(disposing);
		}
		/// <summary>
		/// Gets the creation arguments.
		/// </summary>
		protected override CreateParams CreateParams
		{
			get
			{	
				CreateParams cp = base.CreateParams;

				// Without auto scroll, the scroll styles from base are left untouched.
				if(!m_bAutoScroll)
					return cp;

				// 0x100000 is WS_HSCROLL and 0x200000 is WS_VSCROLL. They follow IsVisible and are
				// reapplied whenever UpdateStyles runs.
				if(m_HScroll.IsVisible())
					cp.Style |= 0x100000;
				else
					cp.Style &= ~0x100000;

				if(m_VScroll.IsVisible())
					cp.Style |= 0x200000;
				else
					cp.Style &= ~0x200000;

				return cp;
			}
		}
		/// <summary>
		/// Called when a control is added to this control.
		/// </summary>
		/// <param name="e">The event arguments.</param>
		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded(e);

			// A newly added child takes the panel's palette right away.
			NUIManager.ApplyPalette(e.Control, this.Palette, false);
		}
		/// <summary>
		/// Called when a handle have been created for this control.
		/// </summary>
		/// <param name="e">The event arguments.</param>
		protected override void OnHandleCreated(EventArgs e)
		{
			// Give the host the window handle before base raises HandleCreated, so handlers can
			// already use the host.
			m_UIHost.m_hWnd = base.Handle;

			base.OnHandleCreated(e);
		}
		/// <summary>
		/// Called when the form is loaded.
		/// </summary>
		/// <param name="e">Unused.</param>
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);

			if(!m_bAutoScroll)
				return;
			ForceScrollUpdate(true);
		}
		/// <summary>
		/// Called when the control's handle has been destroyed.
		/// </summary>
		/// <param name="e">The event arguments.</param>
		protected override void OnHandleDestroyed(EventArgs e)
		{
			// Stop the host's timers before its handle is cleared, so no timer fires against a
			// dead window.
			NTimerManager.Instance.StopAll(m_UIHost);
			m_UIHost.m_hWnd = IntPtr.Zero;

			base.OnHandleDestroyed(e);
		}
		/// <summary>
		/// Called when the control's enabled value changes.
		/// </summary>
		/// <param name="e">Unused.</param>
		protected override void OnEnabledChanged(EventArgs e)
		{
			if(m_bDisposed) return;
            
			base.OnEnabledChanged(e);

			// Force a non-client repaint so the border reflects the enabled state. The flag stops
			// this running after Dispose.
			NUser32.SendMessage(this.Handle, WM_NCPAINT, 1, 0);
		}
		/// <summary>
		/// Called to paint the backgound.
		/// </summary>
		/// <param name="pevent">The event arguments.</param>
		protected override void OnPaintBackground(PaintEventArgs pevent)
		{
			base.OnPaintBackground(pevent);

			if(!m_FillInfo.Visible)
				return;

			Graphics g = pevent.Graphics;
			// Paint over the padding too: DisplayRectangle excludes the padding, so inflate it
			// back.
			Rectangle rect = NLayoutHelper.InflateRect(this.DisplayRectangle, m_ClientPadding);

			if(m_FillInfo.m_FillStyle == FillStyle.SegmentedImage)
			{
				m_FillInfo.m_SegmentedImage.Paint(g, rect, ImageSegment.All & ~ImageSegment.Inner);
				return;
			}

			// Grow by one pixel on each side so that the gradient edges are not left unpainted.
			rect.Inflate(1, 1);

			Brush brush = m_FillInfo.CreateBrush(rect, 0, RoundingEdges.None);

			// A fill style may produce no brush. In that case only the base background is painted.
			if(brush == null)
				return;

			g.FillRectangle(brush, rect);
			brush.Dispose();
			
		}
		/// <summary>
		/// Called when the control is resized
		/// </summary>
		/// <param name="e">The event arguments.</param>
		protected override void OnResize(EventArgs e)
		{
			// This must run before base.OnResize and before m_OldSize is updated, because it
			// compares the new size with the previous one.
			ComputeResizeScrollAmount();

			base.OnResize(e);

			m_OldSize = this.Size;
		}
		protected override void OnRightToLeftChanged(EventArgs e)
		{
			base.OnRightToLeftChanged(e);

			// Right-to-left moves the vertical bar to the other side, so scroll metrics and the
			// non-client area are recomputed.
			OnAutoScrollChanged();
		}
		/// <summary>
		/// Called before the OnPaint() method.
		/// </summary>
		/// <param name="levent">The event arguments.</param>
		protected override void OnLayout(LayoutEventArgs levent)
		{
			if(	!m_bAutoScroll		||
				!this.IsHandleCreated)
			{
				base.OnLayout(levent);
				return;
			}

			// Scroll metrics are refreshed before base lays out the children, so that layout sees
			// the current DisplayRectangle.
			ForceScrollUpdate(false);
			
			base.OnLayout(levent);

			this.m_UIHost.OnInvalidateRequested();
		}
		protected override void OnMouseWheel(MouseEventArgs e)
		{
			if(m_bAutoScroll)
			{
				// The wheel delta is used directly as pixels. A positive delta (wheel away from
				// the user) moves the position back toward 0.
				int val = e.Delta;

				// The vertical bar takes precedence. The horizontal bar scrolls only when there is
				// no vertical bar.
				if(m_VScroll.IsVisible())
					OnScroll(m_VScroll, m_VScroll.m_nPos - val);
				else if(m_HScroll.IsVisible())
					OnScroll(m_HScroll, m_HScroll.m_nPos - val);
			}
            
			base.OnMouseWheel(e);
		}
		/// <summary>
		/// Overriden to handle NWIN32 messages.
		/// </summary>
		/// <param name="m">The message to be sent.</param>
		protected override void WndProc(ref Message m)
		{
			// After Dispose has started, the panel's own handling is skipped, since the host and
			// the border may be gone.
			if(m_bDisposed)
			{
				DefWndProc(ref m);
				return;
			}
			switch(m.Msg)
			{
				case WM_NCCALCSIZE:
					// The border shrinks the client rectangle first, then base applies the
					// standard scroll bar space.
					m_UIHost.m_Border.AdjustNonClientArea(ref m);
					base.WndProc(ref m);
					break;

				case WM_NCPAINT:
					// The non-client area is painted entirely by the border and the host; base
					// sees WM_NCPAINT only under Mono, whose window keeps a non-client expose
					// pending (and queues no further paint, nor the host's invalidation) until its
					// own handling sees it.
					m_UIHost.m_Border.PaintWindowBorder(this, this.Palette, m);
					if(NUIManager.m_bMono)
						base.WndProc(ref m);
					m_UIHost.OnInvalidateRequested();
					break;

				case WM_SIZE:
					base.WndProc(ref m);
					break;

				case WM_HSCROLL:
					OnWmScroll(ref m, m_HScroll);
					break;

				case WM_VSCROLL:
					OnWmScroll(ref m, m_VScroll);
					break;

				default:
					// While the panel is visible, the element host can consume the message, such
					// as mouse input over the scroll bars.
					if(base.Visible && m_UIHost.ProcessMessage(ref m))
						return;

					base.WndProc(ref m);			
					break;
			};
		}
		/// <summary>
		/// OnWmScroll is used to handle HScroll and VScroll messages.
		/// </summary>
		/// <param name="m">Windows message</param>
		/// <param name="si">Scroll info</param>
		protected virtual void OnWmScroll(ref Message m, NScrollInfo si)
		{
			// A non-zero LParam means the message came from a scroll bar child control, not from
			// the window's own bars, so base handles it.
			if(m.LParam != IntPtr.Zero)
			{
				base.WndProc(ref m);
				return;
			}

			IntPtr nIntPtr	= m.WParam;
			// The high word carries the thumb position for SB_THUMBPOSITION. The low word is the
			// scroll request code.
			int nThumbPos	= NUser32.HiWord(nIntPtr);
			int nWParam		= NUser32.LoWord(nIntPtr);
			int nCurPos		= si.m_nPos;

			switch(nWParam)
			{
				case SB_BOTTOM : 
					nCurPos = si.m_nMax - si.m_nPage;
					break;

				case SB_TOP :
					nCurPos = 0;
					break;

				case SB_LINEDOWN :
					nCurPos += si.m_nSmallChange;
					break;

				case SB_LINEUP :
					nCurPos -= si.m_nSmallChange;
					break;

				case SB_PAGEDOWN :
					nCurPos += si.m_nPage;
					break;

				case SB_PAGEUP :
					nCurPos -= si.m_nPage;
					break;

				case SB_THUMBPOSITION :
					nCurPos = nThumbPos;
					break;
			};

			// Clamp to the last full page. Example: nMax 999 and page 300 give positions 0 to 700.
			nCurPos = Math.Min(si.m_nMax - si.m_nPage + 1, nCurPos);
			nCurPos = Math.Max(si.m_nMin, nCurPos);

			int scrollAmount;
			int hscAmount, vscAmount;
			bool horizontal = (si.m_Orientation == Orientation.Horizontal);

			if(horizontal)
			{
				// A positive amount means moving toward the start, so content moves right or down.
				// Windows scrolls in the same sign.
				scrollAmount	= si.m_nPos - nCurPos;
				hscAmount		= scrollAmount;
				vscAmount		= 0;
			}
			else
			{
				scrollAmount	= si.m_nPos - nCurPos;
				hscAmount		= 0;
				vscAmount		= scrollAmount;
			}
			
			si.m_nPos				= nCurPos;
			m_ScrollPosition.Width	= m_ScrollPosition.Width+hscAmount;
			m_ScrollPosition.Height	= m_ScrollPosition.Height+vscAmount;
			// The offset never becomes positive, so content can never be pushed past the top-left
			// corner.
			m_ScrollPosition.Width	= Math.Min(0, m_ScrollPosition.Width);
			m_ScrollPosition.Height	= Math.Min(0, m_ScrollPosition.Height);
			
			ProcessScrollBarMessage(hscAmount, vscAmount);
			// Layout and a synchronous repaint run after the window and the children have been
			// scrolled.
			base.PerformLayout();
			this.Refresh();
		}
		/// <summary>
		/// Used internally. Called to compute ms_ScrollSize.
		/// </summary>
		protected virtual Size CalculateScrollSize()
		{
			Rectangle ctlBounds = Rectangle.Empty;
			Rectangle aRect = this.ClientRectangle;
			int nWidth 	= 0;
			int nHeight = 0;
			ControlCollection pCollection = base.Controls;
			int nCount = pCollection.Count;
			Control pControl;
			AnchorStyles	 pAnchorStyles;
			int nControlWidth = 0;
			int nControlHeight = 0;

			for(int i = 0; i < nCount; i++)
			{
				// Only visible children count toward the scrollable extent.
				pControl = pCollection[i];
				if(!pControl.Visible)
					continue;

				switch(pControl.Dock)
				{
					// Fill-docked children take whatever space there is, so they never force
					// scrolling.
					case DockStyle.Fill :
						continue;

					case DockStyle.Left :
					case DockStyle.Right :
						nControlWidth	= pControl.Width;
						nControlHeight	= aRect.Height;
						continue;
					case DockStyle.Top :
					case DockStyle.Bottom :
						nControlWidth	= aRect.Width;
						nControlHeight	= pControl.Height;
						continue;
				}

				pAnchorStyles = pControl.Anchor;
				if((pAnchorStyles & AnchorStyles.Left) == AnchorStyles.Left)
				{
					// A child anchored on both sides stretches with the client, so it contributes
					// only the client width and never forces horizontal scrolling.
					if((pAnchorStyles & AnchorStyles.Right) == AnchorStyles.Right)
						nControlWidth = aRect.Width;
					else
						nControlWidth = pControl.Right;
				}
				else
					nControlWidth = pControl.Right;

				if((pAnchorStyles & AnchorStyles.Top) == AnchorStyles.Top)
				{
					if((pAnchorStyles & AnchorStyles.Bottom) == AnchorStyles.Bottom)
						nControlHeight = aRect.Height;
					else
						nControlHeight = pControl.Bottom;
				}
				else
					nControlHeight = pControl.Bottom;

				nWidth	= Math.Max(nWidth, nControlWidth);
				nHeight = Math.Max(nHeight, nControlHeight);
			}

			// Child bounds are in scrolled coordinates. Adding back the scrolled amount gives the
			// extent from the true origin. Example: Right 500 at offset -200 gives 700.
			if(!m_ScrollPosition.IsEmpty)
			{
				nWidth	+= Math.Abs(m_ScrollPosition.Width);
				nHeight += Math.Abs(m_ScrollPosition.Height);
			}

			// The margin is added after the children are measured. MinScrollSize then sets a floor
			// on the result.
			nWidth   += m_ScrollMargin.Width;
			nHeight  += m_ScrollMargin.Height;
			nWidth    = Math.Max(m_MinScrollSize.Width, nWidth);
			nHeight   = Math.Max(m_MinScrollSize.Height, nHeight);

			return new Size(nWidth, nHeight);
		}
		/// <summary>
		/// Used internally. Called to update ScrollInfo states.
		/// </summary>
		protected virtual void UpdateScrollState()
		{
			Rectangle rect = GetClientRectangle();
			Size size = m_ScrollSize;

			// A bar is enabled only when the content exceeds the usable client area, measured with
			// any bar space taken into account.
			m_HScroll.m_bEnabled	= size.Width > rect.Width;
			// The scroll range is inclusive, so 1000 pixels of content give nMax 999.
			m_HScroll.m_nMax		= size.Width - 1;

			m_VScroll.m_bEnabled	= size.Height > rect.Height;
			m_VScroll.m_nMax		= size.Height - 1;
        
			// Update the styles
			base.UpdateStyles();
		}
		/// <summary>
		/// Is used for setting state informations.
		/// </summary>
		/// <param name="paintScrolls">If true, scrolls will be repainted</param>
		protected virtual void SetScrollInfo(bool paintScrolls)
		{
			// One page equals the visible client extent. The offset is recomputed from the stored
			// position, so m_ScrollPosition always equals -nPos.
			Rectangle rect	= this.ClientRectangle;
			IntPtr hWnd		= this.Handle;
			
			NWin32.SCROLLINFO si;
			if(m_HScroll.IsVisible())
			{
				m_HScroll.m_nPage	= rect.Width;
				m_ScrollPosition.Width = -m_HScroll.m_nPos;

				si		= new NWin32.SCROLLINFO();
				// Windows requires cbSize to be set to the structure size.
				si.cbSize	= Marshal.SizeOf(si);
				si.fMask	= SIF_ALL;
				si.nMin		= m_HScroll.m_nMin;
				si.nMax		= m_HScroll.m_nMax;
				si.nPage	= m_HScroll.m_nPage;
				si.nPos		= m_HScroll.m_nPos;

				// Inform windows
				NUser32.SetScrollInfo(hWnd, SB_HORZ, ref si, false);
			}

			if(m_VScroll.IsVisible())
			{
				m_VScroll.m_nPage  = rect.Height;
				m_ScrollPosition.Height = -m_VScroll.m_nPos;

				si = new NWin32.SCROLLINFO();
				si.cbSize	= Marshal.SizeOf(si);
				si.fMask	= SIF_ALL;
				si.nMin		= m_VScroll.m_nMin;
				si.nMax		= m_VScroll.m_nMax;
				si.nPage	= m_VScroll.m_nPage;
				si.nPos		= m_VScroll.m_nPos;

				// Inform windows
				NUser32.SetScrollInfo(hWnd, SB_VERT, ref si, false);
			}
			if(paintScrolls)
				m_UIHost.OnInvalidateRequested();
		}
		/// <summary>
		/// This methods is called when the scroll size of the panel has changed.
		/// </summary>
		/// <param name="old">Old size</param>
		protected virtual void OnScrollSizeChanged(Size old)
		{
			Size newSize	= m_ScrollSize;

			// Only a shrinking scroll size moves the position. Growth keeps the current offset.
			int hscAmount	= Math.Max(0, old.Width - newSize.Width);
			int vscAmount	= Math.Max(0, old.Height - newSize.Height);
			
			// Example: content shrinks from 1000 to 800 with nPos 300. nPos becomes 100, and the
			// offset goes from -300 to -100.
			m_HScroll.m_nPos -= hscAmount;
			m_HScroll.m_nPos  = Math.Max(0, m_HScroll.m_nPos);

			m_VScroll.m_nPos -= vscAmount;
			m_VScroll.m_nPos = Math.Max(0, m_VScroll.m_nPos);

			Size oldScrollPosition = m_ScrollPosition;
			

			// Update the scroll position
			m_ScrollPosition.Width += hscAmount;
			m_ScrollPosition.Height += vscAmount;

			// Update the width and the height
			m_ScrollPosition.Width  = Math.Min(0, m_ScrollPosition.Width);
			m_ScrollPosition.Height = Math.Min(0, m_ScrollPosition.Height);

			// The window and the children are scrolled by the actual change after clamping, not by
			// the requested amount.
			hscAmount = m_ScrollPosition.Width - oldScrollPosition.Width;
			vscAmount = m_ScrollPosition.Height - oldScrollPosition.Height;
			
			// Invalidate
			ProcessScrollBarMessage(hscAmount, vscAmount);
		}
		/// <summary>
		/// This method is used internally to init the gradient colors
		/// used when painting the background.
		/// </summary>
		protected virtual void InitDefaultColors()
		{
			m_FillInfo.m_Color = m_Palette.m_ColorTable.m_Control.Color;
			m_FillInfo.m_Gradient2   = m_Palette.m_ColorTable.m_ControlLightLight.Color;
			m_FillInfo.m_Gradient1 = m_Palette.m_ColorTable.m_MenuItemSelected.Color;
		}
		/// <summary>
		/// This method is used internally, to compute new client size.
		/// </summary>
		protected void UpdateScrollSize()
		{
			// Scroll size changes are detected here; whenever the size differs,
			// OnScrollSizeChanged clamps the position.
			Size oldSize = m_ScrollSize;

			// Calculate the new scroll size
			m_ScrollSize = this.CalculateScrollSize();

			// Call OnScrollSizeChanged() if necessary
			if(oldSize != m_ScrollSize)
				OnScrollSizeChanged(oldSize);
		}
		/// <summary>
		/// This method provides all the client area of the control.
		/// </summary>
		/// <returns>Client area rectangle.</returns>
		protected Rectangle GetClientRectangle()
		{
			Rectangle rect	= this.ClientRectangle;
			Size areaSize	= m_ScrollSize;

			// Space is reserved for a bar that is visible but disabled. Space is returned when a
			// shown bar is no longer needed.
			if(areaSize.Width > rect.Width)
			{
				if(	!m_HScroll.m_bEnabled &&
					m_HScroll.m_bVisible)
					rect.Height -= SystemInformation.HorizontalScrollBarHeight;
			}
			else if(m_UIHost.m_HScrollBar.Visible)
				rect.Height += SystemInformation.HorizontalScrollBarHeight;
            
			if(areaSize.Height > rect.Height)
			{
				if(	!m_VScroll.m_bEnabled &&
					m_VScroll.m_bVisible)
					rect.Width -= SystemInformation.VerticalScrollBarWidth;
			}
			else if(m_UIHost.m_VScrollBar.Visible)
				rect.Width += SystemInformation.VerticalScrollBarWidth;

			return rect;
		}
		/// <summary>
		/// This method is used internally, to update the state of the control.
		/// </summary>
		/// <param name="paintScrolls">If true, scroll bars will be repainted</param>
		protected void ForceScrollUpdate(bool paintScrolls)
		{
			// Order matters: size, then the enabled and max state from that size, then page and
			// position pushed to Windows.
			UpdateScrollSize();
			UpdateScrollState();
			SetScrollInfo(paintScrolls);
		}
		#endregion

		
		#region Internal Methods
		/// <summary>
		/// This method is used internally to update the scroll metrics.
		/// </summary>
		internal void OnAutoScrollChanged()
		{
			bool bCreated = this.IsHandleCreated;

			// With a handle and auto scroll on, a layout recomputes everything. Otherwise the
			// scroll styles are refreshed. Without a handle, nothing runs now; the handle's
			// creation picks up the state.
			if(m_bAutoScroll && bCreated)
				this.PerformLayout();
			else
			if(bCreated)
				this.UpdateStyles();
            
			if(bCreated)
				NUser32.SendNCCalcSize(this.Handle);
		}
		/// <summary>
		/// This method is used to set the scrollbar values.
		/// </summary>
		/// <param name="si">Scrollbar info</param>
		/// <param name="val">New value</param>
		internal void OnScroll(NScrollInfo si, int val)
		{
			if(!si.IsVisible())
				return;
			
			// The change goes through the scroll bar element, so it is clamped and handled like
			// user input.
			NValueUpdateEventArgs e = new NValueUpdateEventArgs(ValueUpdateCode.Value, val);

			// Get the appropriate scroll bar and post value change request
			NScrollBarElement scrollBar;

			if(si.m_Orientation == Orientation.Horizontal)
				scrollBar = m_UIHost.m_HScrollBar;
			else
				scrollBar = m_UIHost.m_VScrollBar;

			scrollBar.RequestValueUpdate(e);
		}
		/// <summary>
		/// Used internally. Called to update ScrollInfo states.
		/// </summary>
		internal void UpdateScrollBarsState()
		{
		}
		/// <summary>
		/// This method invalidates the whole client area and the element host.
		/// </summary>
		/// <remarks>
		/// This method checks if there is a handle created before doing anything.
		/// </remarks>
		internal void ForceElementUpdate()
		{
			if(!this.IsHandleCreated)
				return;

			m_UIHost.OnInvalidateRequested();
		}
		/// <summary>
		/// This method takes care of message calls created by ScrollBar messages.
		/// This method invalidates appropriate regions in the client area.
		/// </summary>
		/// <param name="hscAmount">Horizontal scroll amount</param>
		/// <param name="vscAmount">Vertical scroll amount</param>
		internal void ProcessScrollBarMessage(int hscAmount, int vscAmount)
		{
			// Axes without a visible bar never scroll.
			hscAmount = m_HScroll.IsVisible() ? hscAmount : 0;
			vscAmount = m_VScroll.IsVisible() ? vscAmount : 0;

			if (hscAmount == 0 && vscAmount == 0)
				return;
            
			// Update the client area
			Rectangle rect			= this.ClientRectangle;
			NWin32.RECT win32ClientRect	= NLayoutHelper.RectFromRectangle(rect);
			NWin32.RECT updateRect		= NLayoutHelper.RectFromRectangle(rect);

			// Scroll
			NUser32.ScrollWindowEx(	this.Handle,
				hscAmount,
				vscAmount,
				IntPtr.Zero,
				ref win32ClientRect,
				IntPtr.Zero,
				ref updateRect,
				SW_INVALIDATE | SW_SCROLLCHILDREN | SW_ERASE);

			// Update childs
			UpdateChildsBounds();
		}
		/// <summary>
		/// This method forces child controls to update their bounds.
		/// </summary>
		internal void UpdateChildsBounds()
		{
			ControlCollection childs = this.Controls;
			Control child;
			int nCount = childs.Count;

			Type type		= typeof(Control);
			BindingFlags bf = BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance;
			// This looks up the parameterless UpdateBounds of Control through reflection. It
			// re-reads each child's position from its window.
			MethodInfo mi	= type.GetMethod("UpdateBounds", bf, null, new Type[0], null);

			for(int i = 0; i < nCount; i++)
			{
				child = childs[i];

				// Children without a handle were not moved by the window scroll, so they have
				// nothing to resync.
				if(!child.Visible || !child.IsHandleCreated)
					continue;

				// Invoke UpdateBounds
				mi.Invoke(child, null);
			}
		}
		/// <summary>
		/// This method is used to compute the amount of scroll as a result
		/// from a Resize act.
		/// </summary>
		internal void ComputeResizeScrollAmount()
		{
			Size clientSize = this.Size;

			// Only growth frees space to scroll back. Example: width 400 to 500 at nPos 150 gives
			// nPos 50 and an offset of -50.
			int hscAmount	= Math.Max(0, clientSize.Width - m_OldSize.Width);
			int vscAmount	= Math.Max(0, clientSize.Height - m_OldSize.Height);
			
			m_HScroll.m_nPos -= hscAmount;
			m_HScroll.m_nPos  = Math.Max(0, m_HScroll.m_nPos);

			m_VScroll.m_nPos -= vscAmount;
			m_VScroll.m_nPos = Math.Max(0, m_VScroll.m_nPos);

			Size oldScrollPosition = m_ScrollPosition;
			

			// Update the scroll position
			m_ScrollPosition.Width += hscAmount;
			m_ScrollPosition.Height += vscAmount;

			// Update the width and the height
			m_ScrollPosition.Width  = Math.Min(0, m_ScrollPosition.Width);
			m_ScrollPosition.Height = Math.Min(0, m_ScrollPosition.Height);

			hscAmount = m_ScrollPosition.Width - oldScrollPosition.Width;
			vscAmount = m_ScrollPosition.Height - oldScrollPosition.Height;

			// Nothing was scrolled, so no window scroll or child resync is needed.
			if(hscAmount == 0 && vscAmount == 0)
				return;

			ProcessScrollBarMessage(hscAmount, vscAmount);
		}
		#endregion

		#region Protected Virtual Methods
		/// <summary>
		/// Called when a palette is changed.
		/// </summary>
		/// <param name="Palette">Sender of the event.</param>
		/// <param name="e">PaletteChangeEventArgs.</param>
		protected virtual void OnPaletteChanged(NPalette Palette, PaletteChangeEventArgs e)
		{
			this.ApplyPalette(null);
		}
		#endregion		

		#region Event Handlers
		/// <summary>
		/// Called when the fill info is changed.
		/// </summary>
		/// <param name="sender">Sender of the event.</param>
		/// <param name="e">The argument passed to the event.</param>
		private void OnFillStylePropertyChanged(object sender, NPropertyChangedEventArgs e)
		{
			// simply invalidate the whole panel
			this.Invalidate(true);
		}
		#endregion

		#region Public Properties Additional

		/// <summary>
		/// Gets or sets a value indicating whether the control will automatically display scrollbars.
		/// </summary>
		[ Description("Gets or sets a value indicating whether the control will automatically display scrollbars.") ]
		public virtual bool AutoScroll
		{
			get
			{
				return m_bAutoScroll;
			}
			set
			{
				if(m_bAutoScroll == value)
					return;

				m_bAutoScroll = value;

				OnAutoScrollChanged();
			}
		}
		/// <summary>
		/// Gets the object containing horizontal properties.
		/// </summary>
		[ Description("Gets the object containing horizontal properties.") ]
		[ DesignerSerializationVisibility(DesignerSerializationVisibility.Content) ]
		public NScrollInfo HScroll
		{
			get
			{
				return m_HScroll;
			}
		}
		/// <summary>
		/// Gets the object containing vertical properties.
		/// </summary>
		[ Description("Gets the object containing vertical properties.") ]
		[ DesignerSerializationVisibility(DesignerSerializationVisibility.Content) ]
		public NScrollInfo VScroll
		{
			get
			{
				return m_VScroll;
			}
		}
		/// <summary>
		/// Gets or sets the minimum scroll size.
		/// </summary>
		[ Description("Gets or sets the minimum scroll size.") ]
		public Size MinScrollSize
		{
			get
			{
				return m_MinScrollSize;
			}
			set
			{
				// Negative sizes are stored as 0.
				value.Width  = Math.Max(0, value.Width);
				value.Height = Math.Max(0, value.Height);

				if(m_MinScrollSize == value)
					return;

				m_MinScrollSize = value;

				OnAutoScrollChanged();
			}
		}
		/// <summary>
		/// Gets or sets the scroll margin. That is the offset from the scrollbars.
		/// </summary>
		[ Description("Gets or sets the scroll margin. That is the offset from the scrollbars.") ]
		public Size ScrollMargin
		{
			get
			{
				return m_ScrollMargin;
			}
			set
			{
				// Negative margins are stored as 0.
				value.Width  = Math.Max(0, value.Width);
				value.Height = Math.Max(0, value.Height);

				if(m_ScrollMargin == value)
					return;

				m_ScrollMargin = value;

				OnAutoScrollChanged();
			}
		}
		/// <summary>
		/// Gets the NPadding attribute which specified the internal client padding.
		/// </summary>
		[Description("Gets the NPadding attribute which specified the internal client padding.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NPadding ClientPadding
		{
			get
			{
				return m_ClientPadding;
			}
		}
		/// <summary>
		/// Gets the object which controls the filling of the panel.
		/// </summary>
		[Description("Gets the object which controls the filling of the panel.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NFillInfo FillInfo
		{
			get
			{
				return m_FillInfo;
			}
		}
		/// <summary>
		/// Returns a value indicating whether the AutoScroll should be serialized.
		/// </summary>
		protected virtual bool ShouldSerializeAutoScroll()
		{
			return m_bAutoScroll;
		}
		/// <summary>
		/// Returns a value indicating whether the HScroll should be serialized.
		/// </summary>
		protected virtual bool ShouldSerializeHScroll()
		{
			return NUISystem.ShouldSerializeObject(m_HScroll);
		}
		/// <summary>
		/// Returns a value indicating whether the VScroll should be serialized.
		/// </summary>
		protected virtual bool ShouldSerializeVScroll()
		{
			return NUISystem.ShouldSerializeObject(m_VScroll);
		}
		/// <summary>
		/// Returns a value indicating whether the MinScrollSize should be serialized.
		/// </summary>
		protected virtual bool ShouldSerializeMinScrollSize()
		{
			return !m_MinScrollSize.IsEmpty;
		}
		/// <summary>
		/// Returns a value indicating whether the ScrollMargin should be serialized.
		/// </summary>
		protected virtual bool ShouldSerializeScrollMargin()
		{
			return !m_ScrollMargin.IsEmpty;
		}
		/// <summary>
		/// Returns a value indicating whether the ClientPadding should be serialized.
		/// </summary>
		protected virtual bool ShouldSerializeClientPadding()
		{
			return NUISystem.ShouldSerializeObject(m_ClientPadding);
		}
		/// <summary>
		/// Returns a value indicating whether the FillInfo should be serialized.
		/// </summary>
		protected virtual bool ShouldSerializeFillInfo()
		{
			return NUISystem.ShouldSerializeObject(m_FillInfo);
		}
		#endregion

	}
}
