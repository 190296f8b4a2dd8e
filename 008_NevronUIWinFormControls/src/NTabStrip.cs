/*
 * Implements a Windows Forms tab strip that draws a row of NTab items through an NTabStripRenderer
 * and lets the user select, hover, scroll and, optionally, drag-reorder them. Most property
 * setters store a value and call Init, which pushes the settings into the shared NTabLayout
 * through SettleDownLayout, measures the tabs with a temporary Graphics, lays them out, resizes
 * the control from CalcSize and selects the first tab if none is selected. Scrolling is held in
 * m_iFirstTabStart, and each change to it is followed by a relayout, an invalidate and a state
 * update of the NTabStripButtons helper in m_VerScroll. Suspend and Resume nest through a counter,
 * and Init does nothing while that counter is above zero. Keyboard, mouse, mnemonic, drop-down and
 * property selections all go through SetSelected, which raises SelectedTabChanged.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Nevron.Utility;
using Nevron.UI;
using Nevron.UI.WinForm.Design;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Class representing a control that consists of a row of tabs that can be selected by the user.
	/// </summary>
	[ToolboxBitmap (typeof(NTabStrip), "Resources.ToolboxBitmaps.NTabStrip.bmp")]
	[Designer(typeof(TabStripDesigner))]
	[LicenseProvider(typeof(NControlLP))]
	public partial class NTabStrip: System.Windows.Forms.Control, INRendererProvider, INPaletteProvider, INSuspendable
	{	
		#region Constuctors

		// constructor
		public NTabStrip()
		{
			// The license check runs first, before any state is built.
			NUIManager.ValidateLicense(this.GetType(), EditionType.Free);
			
			// The renderer comes from the virtual CreateRendererCore, so a subclass can supply its
			// own. PaletteInheritance reads m_Renderer.m_Palette directly, so that property needs
			// a non-null renderer.
			m_Renderer = CreateRendererCore();

			// The renderer keeps a back-reference to the strip it draws.
			if (m_Renderer != null)
				m_Renderer.m_Parent = this;
            
			// This is the pixel step used by the scroll-left and scroll-right buttons.
			m_iTabScrollAmount = 40;
			// -1 means no maximum. The MaxSize setter raises any other value to at least 4.
			m_iMaxSize = -1;
			m_iDrawTextFlags = 0x8020;

			m_iFirstTabStart = 0;
			// Holds the scroll-arrow, close and drop-down buttons that HasArrows, HasClose and
			// HasDropDown switch on and off.
			m_VerScroll = new NTabStripButtons(this);

			// Set some important styles for this control
			SetStyle(System.Windows.Forms.ControlStyles.UserPaint, true);
			// Double buffering together with painting only in WM_PAINT lets OnPaint draw every tab
			// into one buffer. ResizeRedraw repaints the whole strip on each resize.
			SetStyle(System.Windows.Forms.ControlStyles.DoubleBuffer, true);
			SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(System.Windows.Forms.ControlStyles.ResizeRedraw, true);
			SetStyle(System.Windows.Forms.ControlStyles.SupportsTransparentBackColor, true);

			// default values
			m_bSuspended = false;
			m_bHasBorder = true;
			m_ImageList = null;
			m_bSelectable = true;
			m_bDesignMode = false;
			m_bHotTrack =true;
			m_bAllowTabReorder = false;
			m_bTabsEnabled = true;
			m_bShowFocusRect = true;
			m_TextOrientation = TextOrientation.Horizontal;

			// Geometry
			m_iSelectedTabOffset = 2;
			m_iTextVisibility = TabTextVisibility.All;
			m_iTabCurveWidth = 4;
			m_iTabSpace = 2;
			m_iTabBorderPadding = 2;
			m_iHeight = 20;
			m_TabAlign = TabAlign.Top;
			m_TabStyle = TabStyle.Standard;
			m_FitMode = TabFitMode.None;
			
			// The layout is built over this same collection, so both always see the same tab
			// order.
			m_Tabs = new NTabCollection(this);
			m_IconSize = new Size(16, 16);
			m_bAutoSize = true;
			// A single context menu is reused by the drop-down button. Its command clicks come
			// back to OnContextMenuCommandClick.
			m_ContextMenu = new NContextMenu ();
			m_ContextMenu.CommandClick += new CommandEventHandler(this.OnContextMenuCommandClick);
			m_Layout = new NTabLayout(m_Tabs);
		}

		// constructor
		public NTabStrip(NTabStripPanel ctrl) : this()
		{
			// Setting Parent raises OnParentChanged, which recomputes the back color from the
			// renderer palette.
			Parent = ctrl;
		}

        internal NTabStripRenderer m_Renderer;
		#endregion

		#region NObfuscatorVisibleAttribute(true)

		#region Public Members

        #region INRendererProvider Members

        /// <summary>
        /// Get or set the renderer associated with this object
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual NUIRenderer Renderer
        {
            get
            {
                return m_Renderer;
            }

            set
            {
                // A null value also fails the type test, so null throws here as well.
                if (!(value is NTabStripRenderer))
                {
                    throw new ArgumentException("You should assign a valid NTabStripRenderer to a NTabStrip");
                }

                if (m_Renderer != null)
                {
                    // The new renderer takes over the current colors. The inheritance setting is
                    // assigned explicitly after Copy, so swapping the renderer keeps both.
                    value.m_Palette.Copy(m_Renderer.m_Palette);
					value.m_Palette.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;
				}

				m_Renderer = value as NTabStripRenderer;
                m_Renderer.m_Parent = this;

                // Refresh repaints at once with the new renderer.
                Refresh();
            }
        }

        #endregion

		#region PaletteInheritance

		/// <summary>
		/// Gets or sets a value which Palette value will be applied on a
		/// higher level Palette change.
		/// </summary>
		[DefaultValue(PaletteInheritance.All)]
		[Category("Nevron.PaletteProvider")]
		[Description(
			 "Gets or sets a value which Palette value will be applied on a " +
			 "higher level Palette change.")]
		public virtual PaletteInheritance PaletteInheritance
		{
			get
			{
				// This is stored on the renderer's palette, so it follows whichever palette the
				// renderer currently holds.
				return m_Renderer.m_Palette.m_PaletteInheritance;
			}
			set
			{
				m_Renderer.m_Palette.m_PaletteInheritance = value;
			}
		}

		#endregion

		#region Palette
		/// <summary>
		/// Gets / Sets the NPalette used in the editor to render it's GUI items
		/// </summary>
		[Description("Gets or sets the NPalette used to render the control.")]
		[Category("Nevron.PaletteProvider")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public virtual NPalette Palette
		{
			get
			{
				// The getter goes through the virtual Renderer property, while the setter works on
				// the m_Renderer field.
				if (Renderer == null)
					return null;

				return Renderer.m_Palette;
			}

			set
			{
				// Without a renderer, the assignment is silently ignored. A null palette, on the
				// other hand, throws.
				if (m_Renderer == null)
					return;

				if (value == null)
					throw new ArgumentException("You may not assign a null as a Palette!");

				// Keep the InheritanceOption
				value.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;
				// The assigned object itself becomes the live palette, so later changes to it
				// affect this control. Compare ApplyPalette, which copies values instead.
				m_Renderer.m_Palette = value;
                Refresh();
			}
		}

		[NObfuscatorVisibleAttribute (false)]
		private bool ShouldSerializePalette()
		{
			// The designer writes Palette only when the palette reports that it has something to
			// serialize.
			if (Palette == null)
				return false;

			return Palette.ShouldSerialize();
		}
		#endregion

		#region Suspendability
		/// <summary>
		/// Resume the suspended control
		/// </summary>
		public void Resume()
		{
			// Only decrements the suspend counter. It never rebuilds the layout.
			Resume(false);
		}

		/// <summary>
		/// Resume the suspended control
		/// </summary>
		public void Resume(bool update)
		{
			// The counter is clamped at zero, so extra Resume calls cannot push it negative. For
			// example, Suspend twice and then Resume(true) once leaves 1 and returns without
			// rebuilding.
			m_iSuspended--;
			m_iSuspended = Math.Max(0, m_iSuspended);

			if (m_iSuspended > 0 || !update)
				return;

			// The rebuild order is Init, then ValidateRange to refresh the buttons for the new
			// size, then RemoveEmptySpace to scroll back if the last tab now ends before the
			// buttons.
			Init();
			m_VerScroll.ValidateRange();
            RemoveEmptySpace();
		}

        [Browsable(false)]
        public bool IsSuspended
        {
            get
            {
                return (m_iSuspended > 0);
            }
        }
        
		/// <summary>
		/// Suspend the control
		/// </summary>
		public void Suspend()
		{
			// Calls nest: each Suspend needs a matching Resume before Init runs again.
			m_iSuspended++;
		}
		#endregion

        #endregion

		#region Internal Members

		#region Palette

		#region ApplyPalette

		/// <summary>
		/// Apply a Palette on this GUI element
		/// </summary>
		public virtual void ApplyPalette(NPalette palette)
		{
			// Copies the values into the existing palette instead of replacing it. It then
			// recomputes the back color, rebuilds, and invalidates the child controls too.
			if (palette != null && m_Renderer != null)
				m_Renderer.m_Palette.Copy(palette);

			UpdateBackColor();
        
			Init();
			Invalidate(true);
		}
		#endregion

		#endregion

		/// <summary>
		/// m_iSuspended is the nesting counter read by IsSuspended and Init. m_bSuspended is a
		/// separate flag that only IsDesignOrSuspended reads.
		/// </summary>
		internal int m_iSuspended = 0;
		internal bool m_bSuspended;

		internal System.Windows.Forms.ImageList m_ImageList;

		/// <summary>
		/// Set to true by WM_SHOWWINDOW and OnLoad when the window is shown, and to false when it
		/// is hidden.
		/// </summary>
		internal bool m_bDesignMode;
		internal int m_iTabScrollAmount;
		internal int m_iMaxSize;

		internal int m_iDrawTextFlags;

        /// <summary>
        /// The scroll position of the tabs. Zero means unscrolled and negative values mean
        /// scrolled. ScrollStrip, AdjustFirstTabStart and the left scroll button clamp it to at
        /// most zero.
        /// </summary>
        internal int m_iFirstTabStart;
        /// <summary>
        /// The gap before the first tab. UpdateFirstTabOffset sets it to 0 for the Buttons style
        /// and to 6 for every other style.
        /// </summary>
        protected internal int m_iFirstTabOffset;

		protected internal int m_iTabSpace;
		internal int m_iSelectedTabOffset;
		internal TabTextVisibility m_iTextVisibility;
		internal int m_iTabCurveWidth;
		protected internal int m_iTabBorderPadding;
		/// <summary>
		/// The TabWidthPadding and TabHeightPadding setters keep these at 2 or more.
		/// </summary>
		internal int m_iTabWidthPadding = 5;
		internal int m_iTabHeightPadding = 2;

		// tabs
		internal NTabCollection m_Tabs;

		// layout
		internal NTabLayout m_Layout;

		// drawing
		internal Size m_IconSize;
		/// <summary>
		/// When set, SetSelected remeasures and relays out all tabs, because the selected tab's
		/// size can change.
		/// </summary>
		internal Font m_SelectedFont;
		internal bool m_bAutoSize;
		internal bool m_bHasBorder;
		internal bool m_bSelectable;
		internal bool m_bHotTrack;
		internal bool m_bTabsEnabled;
		internal bool m_bAllowTabReorder;
		internal bool m_bShowFocusRect;
		internal int m_iHeight;
		internal TabAlign m_TabAlign;
		internal TabStyle m_TabStyle;
		internal TabFitMode m_FitMode;
		internal TextOrientation m_TextOrientation;

		// scroll control
		internal NTabStripButtons m_VerScroll;
		/// <summary>
		/// Set on every mouse down. The next OnMouseMove clears it and returns early, so that one
		/// move event is dropped.
		/// </summary>
		private bool m_bMouseHack;

		internal NTab m_SelectedTab;
		internal NContextMenu m_ContextMenu;

		/// <summary>
		/// FitSize never lets the strip's thickness fall below s_iMinSize.
		/// </summary>
		internal static int s_iDefaultPadding = 2;
		internal static int s_iMinSize = 20;

		/// <summary>
		/// Window message numbers handled in WndProc.
		/// </summary>
		private const int WM_SHOWWINDOW = 0x0018;
		private const int WM_MOUSEACTIVATE = 0x0021;
		#endregion

		#region WinForm specials

		#region Protected Members

		#region Dispose
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				// Each tab is disposed before the collection is cleared and the selection dropped.
				// This happens only for disposing=true.
				foreach (NTab tab in m_Tabs)
					tab.Dispose();

				m_Tabs.Clear();
				m_SelectedTab = null;

				if (m_Renderer != null)
					m_Renderer.Dispose();
			}
			base.Dispose(disposing);
		}
		#endregion

		#region DefaultSize
		protected override Size DefaultSize
		{
			get
			{
				// The default depends on m_TabAlign at the time of the query: 80x26 for horizontal
				// strips and 26x80 for vertical ones.
				Size size = System.Drawing.Size.Empty;

				switch (this.m_TabAlign)
				{
					case TabAlign.Top:
					case TabAlign.Bottom:
						size = new Size(80, 26);
						break;

					case TabAlign.Left:
					case TabAlign.Right:
						size = new Size(26, 80);
						break;
				}
				return size;
			}
		}
		#endregion

		#region OnParentChanged
		protected override void OnParentChanged(EventArgs e)
		{
			base.OnParentChanged (e);
			UpdateBackColor();
		}
		#endregion

		#region ProcessDialogKey
		protected override bool ProcessDialogKey(Keys keyData)
		{
			// Arrow keys act only while the strip has focus and holds tabs, and they wrap around.
			// With 3 tabs, Right on index 2 selects index 0 and Left on index 0 selects index 2.
			if (Focused && m_Tabs.Count > 0)
			{
				NTab selected = m_SelectedTab;
				int index = m_Tabs.IndexOf(selected);

				switch (keyData)
				{
					case Keys.Left:
						if (index == 0)
							index = m_Tabs.Count-1;
						else
							index--;				
						SetSelected(m_Tabs[index]);
						return true;
				
					case Keys.Right:
						if (index == m_Tabs.Count-1)
							index = 0;
						else
							index++;
						SetSelected(m_Tabs[index]);
						return true;
				}
			}
			return base.ProcessDialogKey(keyData);
		}
		#endregion

		#region ProcessMnemonic
		/// <summary>
		/// The tabs are checked in index order, and the first whose text carries the pressed
		/// mnemonic is selected.
		/// </summary>
		protected override bool ProcessMnemonic(char charCode)
		{
			int length = m_Tabs.Count;

			for (int i = 0; i < length; i++)
			{
				NTab tab = m_Tabs[i];
				if (IsMnemonic(charCode, tab.m_sText))
				{
					SetSelected(tab);
					return true;
				}
			}
			return base.ProcessMnemonic(charCode);
		}
		#endregion

		#region OnSystemColorsChanged
		protected override void OnSystemColorsChanged(System.EventArgs e)
		{
			base.OnSystemColorsChanged (e);

			UpdateBackColor();
		}
		#endregion

		#region OnResize
		protected override void OnResize(System.EventArgs e)
		{
			base.OnResize(e);

			// While suspended, the buttons are not revalidated. Resume(true) does that later.
			if (IsSuspended)
				return;

			m_VerScroll.ValidateRange();
		}
		#endregion

		#region OnFontChanged
		protected override void OnFontChanged(System.EventArgs e)
		{
			base.OnFontChanged (e);

			// A new font changes the text sizes, so every tab is remeasured and laid out again.
			Init();
		}
		#endregion

		#region OnParentFontChanged
		protected override void OnParentFontChanged(System.EventArgs e)
		{
			base.OnParentFontChanged (e);

			Init();
		}
		#endregion

		#region OnGotFocus
		protected override void OnGotFocus(System.EventArgs e)
		{
			base.OnGotFocus (e);

			// Repaints so the focus rectangle appears or disappears.
			if (m_bShowFocusRect)
				Refresh ();
		}
		#endregion

		#region OnLostFocus
		protected override void OnLostFocus(System.EventArgs e)
		{
			base.OnLostFocus (e);
			
			if (m_bShowFocusRect)
				Refresh ();
		}
		#endregion

		#region SetBoundsCore
		protected override void SetBoundsCore(int x, int y, int width, int height, System.Windows.Forms.BoundsSpecified specified)
		{
			// FitSize replaces only the strip's thickness (height when Top/Bottom, width when
			// Left/Right) before the base class applies the bounds.
			FitSize(ref width, ref height);
			
			// Only a scrolled strip is adjusted. If growing uncovers room, the scroll moves back
			// toward zero and the tabs are laid out again.
			if (m_iFirstTabStart < 0 && AdjustFirstTabStart(width, height))
				m_Layout.Layout();


			base.SetBoundsCore (x, y, width, height, specified);

			// Fit modes lay the tabs out again for the size just applied. The same size is passed
			// as both old and new.
			if (m_FitMode != TabFitMode.None && m_Tabs.Count > 0)
			{
				Size size = Size;
				m_Layout.OnResize(new NResizeInfo(size, size));
			}
		}
		#endregion

		#region OnMouseDown
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			// The flag is set before the button check, so even a middle click causes the next move
			// event to be dropped.
			m_bMouseHack = true;

			if (e.Button == MouseButtons.Middle || e.Button == MouseButtons.None)
				return;

			if (m_bSelectable && !Focused)
				Focus();

			// Capture is cleared on every tab and then given to the hit tab. ReorderTabs later
			// reads it through GetCapture to know which tab is being dragged.
			m_Tabs.ClearCapture();

			Point mouseP = new Point(e.X, e.Y);
			NTab hit = m_Tabs.TabFromPoint(mouseP);

			// Tabs whose m_bShowing is false cannot be clicked.
			if (hit != null && hit.m_bShowing)
			{
				hit.m_bCapturedMouse = true;
				SetSelected(hit);
			}
		}
		#endregion

		#region OnMouseUp
		protected override void OnMouseUp(System.Windows.Forms.MouseEventArgs e)
		{
			Cursor = Cursors.Default;
			base.OnMouseUp(e);
		}
		#endregion

		#region OnMouseMove
		protected override void OnMouseMove(MouseEventArgs e)
		{
			// The move that follows a mouse down is swallowed here, including the base OnMouseMove
			// call.
			if (m_bMouseHack)
			{
				m_bMouseHack = false;
				return;
			}

			base.OnMouseMove(e);
        
			// While any button is held, hover tracking is skipped. A left-button drag tries to
			// reorder tabs.
			if (e.Button != MouseButtons.None)
			{
				if (e.Button == MouseButtons.Left)
					ReorderTabs();
                
				return;
			}

			// In design mode, or when m_bSuspended is set, there is no hover feedback and no
			// tooltip.
			if (IsDesignOrSuspended() || e.Button != MouseButtons.None)
				return;

			Point mouseP = new Point(e.X, e.Y);
			NTab HitTab = m_Tabs.TabFromPoint(mouseP);
			
			// Over a shown tab, hover moves to that tab. Anywhere else, the hover is cleared and
			// the shared tooltip removed.
			if (HitTab != null && HitTab.m_bShowing)
				SetHovered(HitTab);
			else
			{
				m_Tabs.ClearHovered();
				NTooltip.Default.RemoveTooltip();
			}
		}
		#endregion

		#region OnMouseLeave
		protected override void OnMouseLeave(EventArgs e)
		{
			// The hover state is cleared only when HotTrack is on.
			if (m_bHotTrack)
				m_Tabs.ClearHovered();

			base.OnMouseLeave (e);
		}
		#endregion

		#region OnPaint
		protected override void OnPaint(PaintEventArgs e)
		{
			// Painting order matters: unselected tabs first, then the border, then the selected
			// tab last, so that it overlaps its neighbours and the border.
			NTabStripRenderer renderer = Renderer as NTabStripRenderer;

			if (renderer == null)
				return ;

			Graphics g = e.Graphics;
			Rectangle clip = e.ClipRectangle;
			Rectangle tabRect;

			int i, length = m_Tabs.Count;
			for (i = 0; i < length; i++)
			{
				NTab tab = m_Tabs[i];

				tabRect = tab.m_Rect;
				// The rectangle is inflated by one pixel so a tab that only touches the clip edge
				// is still redrawn.
				tabRect.Inflate(1, 1);

				// The selected tab is skipped here because it is drawn last.
				if (!clip.IntersectsWith(tabRect) || tab.m_bSelected)
					continue;
				
				// Tabs flagged m_bCustomDevice paint themselves instead of using the renderer.
				if (tab.m_bCustomDevice)
				{
					tab.OnPaint(g);
					continue;
				}

				renderer.DrawTab(tab, g);
			}
			
			tabRect = ClientRectangle;

			if (m_bHasBorder)
				DrawBorder(g, renderer, tabRect);
			
			if (m_SelectedTab == null)
				return;

			if (m_SelectedTab.m_bCustomDevice)
			{
				m_SelectedTab.OnPaint(g);
				return;
			}

			renderer.DrawTab(m_SelectedTab, g);

		}
		#endregion

		#region WndProc
		protected override void WndProc(ref System.Windows.Forms.Message m)
		{
			switch (m.Msg)
			{
				case WM_SHOWWINDOW:
				
					// A WParam of 1 means the window is being shown, which runs OnLoad. In both
					// cases the message still reaches the base WndProc through the break.
					if (m.WParam.ToInt32() == 1)
					{
						m_bDesignMode = true;
						OnLoad ();
					}
					else
						m_bDesignMode = false;
					break;

				case WM_MOUSEACTIVATE:
					// Answers the mouse-activation message itself, with a result chosen by
					// m_bSelectable, and returns without calling the base WndProc.
					m.Result = m_bSelectable ? (IntPtr)1 : (IntPtr)3;
					return;
			}
			base.WndProc(ref m);
		}
		#endregion

		#endregion

		#endregion

		#region Protected Members

		#region CreateRendererCore
		/// <summary>
		/// Protected virtual method used for tabstrip renderer creation
		/// </summary>
		protected virtual NTabStripRenderer CreateRendererCore()
		{
			return new NTabStripRenderer();
		}
		#endregion

		#region CalcSize
		protected internal virtual Size CalcSize()
		{
			// With no tabs, both branches give back the current Size, so an empty strip keeps
			// whatever size it has.
			if(m_Tabs.Count == 0)
			{
				if(Size != DefaultSize)
					return Size;

				return DefaultSize;
			}

			// totalWidth is the extra thickness: border padding, plus 1 for Bottom/Right borders,
			// plus the selected-tab offset (at least 2 for Buttons). For Top and Standard with
			// padding 2 and offset 2 it is 4. Other styles add no offset.
			int totalWidth = 0;

			// add padding
			totalWidth += m_iTabBorderPadding;

			// fit in the border width
			if (m_TabAlign == TabAlign.Bottom || m_TabAlign == TabAlign.Right)
				totalWidth += 1;

			int selectedTabDiff = Math.Max(2, m_iSelectedTabOffset);

			switch (m_TabStyle)
			{
				case TabStyle.Buttons:
				totalWidth += selectedTabDiff;
				break;

				case TabStyle.Standard:
					totalWidth += m_iSelectedTabOffset;
					break;
			}

			Size strip = System.Drawing.Size.Empty;
			Size current = Size;

			// Along the strip, the length is the preferred tabs length plus the first-tab offset
			// plus totalWidth when AutoSize is on, or the current length otherwise. Across, it is
			// the largest tab extent plus totalWidth. For Top with preferred width 150, offset 6,
			// total 4 and max tab height 18, this gives 160x22.
			switch (m_TabAlign)
			{
				case TabAlign.Top:
				if (m_bAutoSize)
				{
					Size size = m_Layout.GetPrefferedTabsSize();
					strip.Width = size.Width + m_iFirstTabOffset + totalWidth;
				}
				else
					strip.Width = current.Width;
				
				strip.Height = m_Layout.m_iMaxTabHeight + totalWidth;
				break;
		
				case TabAlign.Bottom:
				if (m_bAutoSize)
				{
					Size size = m_Layout.GetPrefferedTabsSize();
					strip.Width = size.Width + m_iFirstTabOffset + totalWidth;
				}
				else
					strip.Width = current.Width;
				
				// Bottom adds one more pixel on top of the +1 already in totalWidth. With the
				// figures above, total 5 gives height 18+5+1=24.
				strip.Height = m_Layout.m_iMaxTabHeight + totalWidth + 1;
				break;
		
				case TabAlign.Left:
				strip.Width = m_Layout.m_iMaxTabWidth + totalWidth;
				
				if (m_bAutoSize)
				{
					Size size = m_Layout.GetPrefferedTabsSize();
					strip.Height = size.Height + m_iFirstTabOffset + totalWidth;
				}
				else
					strip.Height = current.Height;

				break;
		
				case TabAlign.Right:
				// Right mirrors Bottom with the extra pixel applied to the width.
				strip.Width = m_Layout.m_iMaxTabWidth + totalWidth + 1;
				if (m_bAutoSize)
				{
					Size size = m_Layout.GetPrefferedTabsSize();
					strip.Height = size.Height + m_iFirstTabOffset + totalWidth;
				}
				else
					strip.Height = current.Height;
				break;
		
			}

			return strip;
		}
		#endregion

		#region Selection

		#region SetSelected
		protected internal virtual void SetSelected(NTab tab)
		{
			// Re-selecting the current tab only syncs the field and scrolls it into view. No event
			// is raised.
			if (tab.m_bSelected)
			{
				m_SelectedTab = tab;
				EnsureVisible(tab);
				return;
			}
            
			Rectangle tabRect;
            
			// When a selected font or SelectedOnly text visibility is in use, tab sizes depend on
			// selection and the whole strip must be remeasured. Otherwise only the old and new
			// tabs are updated and their rectangles, inflated by 5, repainted.
			bool boldFont = (m_iTextVisibility == TabTextVisibility.SelectedOnly || SelectedFont != null);
			if (m_SelectedTab != null)
			{
				m_SelectedTab.m_bSelected = false;

				if (!boldFont)
				{
					m_SelectedTab.Update();

					tabRect = m_SelectedTab.m_Rect;
					tabRect.Inflate(5, 5);
					Invalidate(tabRect);
				}
			}

			tab.m_bSelected = true;

			if(!boldFont)
				tab.Update();

			m_SelectedTab = tab;

			if (!boldFont)
			{
				tabRect = tab.m_Rect;
				tabRect.Inflate(5, 5);
				Invalidate(tabRect);
			}

			// The order is measure, then shrink in Shrink mode, then layout, so positions reflect
			// the new sizes.
			if (boldFont)
			{
				Measure();
				if (m_FitMode == TabFitMode.Shrink)
					m_Layout.ShrinkTabs();
				m_Layout.Layout();
			}

			// EnsureVisible returns true only when it scrolled, and scrolling already relays out,
			// invalidates and updates the buttons. Otherwise that work is done here.
			bool ensureVisibleInvalidated = EnsureVisible(tab);

			if (!ensureVisibleInvalidated)
			{
				 if (boldFont)
					Invalidate();
            
				m_VerScroll.UpdateState();
			}
            
			// Raised on each real selection change, including the automatic first selection made
			// by Init.
			OnSelectedTabChanged(EventArgs.Empty);
		}
		#endregion

		#region SetHovered
		protected virtual void SetHovered(NTab tab)
		{
			if (tab == null)
			{
				m_Tabs.ClearHovered();
				return;
			}
			
			// An already hovered tab is left alone, so the tooltip is not re-shown on every mouse
			// move.
			if (tab.m_bHovered)
				return;

			if (m_bHotTrack)
				m_Tabs.SetHovered(tab);
			
			// A tooltip appears only when tooltips are enabled, the tab has non-empty tooltip text
			// and the shared default tooltip is not already visible.
			if (!m_bShowToolTips || tab.m_ToolTip == null || tab.m_ToolTip.Length == 0)
				return;
			
			if (NTooltip.Default.Visible)
				return;

			NTooltip.Default.Content.Text = tab.m_ToolTip;
			NTooltip.Default.SetTooltip(this);
		}
		#endregion
		#endregion

		#region Reorder Tabs
		protected virtual bool ReorderTabs()
		{
			// Swaps the dragged tab with the tab under the mouse, lays the tabs out again, and
			// keeps the swap only if the dragged tab now contains the mouse. Otherwise it swaps
			// back. This stops a narrow tab dragged onto the edge of a wide one from flipping back
			// and forth.
			if (!m_bAllowTabReorder)
				return false;

			NTab tab = m_Tabs.GetCapture();
			if (tab == null)
				return false;

			// Uses the live cursor position, not the event coordinates.
			Point mouseP = PointToClient(Control.MousePosition);
			NTab HitTab = m_Tabs.TabFromPoint(mouseP);

			if (HitTab == null || HitTab == tab)
				return false;

			// OnTabsReordering fires before a swap even if the swap is then undone.
			// OnTabsReordered fires only when the swap is kept.
			OnTabsReordering();

			int iCurrentIndex = m_Tabs.IndexOf(tab);
			int iHitIndex = m_Tabs.IndexOf(HitTab);

			m_Tabs[iCurrentIndex] = HitTab;
			m_Tabs[iHitIndex] = tab;
			
			m_Layout.Layout();
			if (tab.m_Rect.Contains(mouseP))
			{
				Refresh();
				OnTabsReordered();
				return true;
			}
			else
			{
				m_Tabs[iCurrentIndex] = tab;
				m_Tabs[iHitIndex] = HitTab;
				m_Layout.Layout();
				return false;
			}
		}
		#endregion

		#region Events

		#region OnTabsReordered
		/// <summary>
		/// Empty hook for subclasses, called after a kept reorder and a refresh.
		/// </summary>
		protected virtual void OnTabsReordered()
		{
		}
		#endregion

		#region OnTabsReordering
		protected virtual void OnTabsReordering()
		{
		}
		#endregion

		#endregion

		#region Utility

		#region UpdateBackColor
		protected virtual void UpdateBackColor()
		{
			// Without a parent, the back color is left unchanged.
			if(Parent == null)
				return;

			NUIRenderer r = Renderer;
			Color backColor;

			// The base color is the palette's control color, or the parent's back color if there
			// is no renderer. It is then brightened by 10 and blended 10% toward
			// ControlLightLight.
			if(r != null)
				backColor = r.m_Palette.m_ColorTable.m_Control.Color;
			else
				backColor = Parent.BackColor;

			backColor = NColorHelper.IncreaseBrightness(backColor, 10);
			backColor = NColorHelper.InterpolateColors(backColor, System.Drawing.SystemColors.ControlLightLight, 0.1f);

			BackColor = backColor;
		}
		#endregion

		#region UpdateFirstTabOffset
		protected virtual void UpdateFirstTabOffset()
		{
			switch (m_TabStyle)
			{
				case TabStyle.Buttons:
				// Button-style tabs start flush. Every other style leaves a 6-pixel lead.
				m_iFirstTabOffset = 0;
				break;

				default:
				m_iFirstTabOffset = 6;
				break;
			}
		}
		#endregion

		#region OnLoad
		protected virtual void OnLoad()
		{
			// Runs when the window is shown: sets the back color and rebuilds the layout.
			m_bDesignMode = true;

			UpdateBackColor();
			Init();
		}
		#endregion

		#region DrawBorder
		protected virtual void DrawBorder(Graphics g, NTabStripRenderer renderer, Rectangle tabRect)
		{
			// The layout rectangle is passed along with the client rectangle so the renderer can
			// draw the border relative to the tabs area.
			renderer.DrawBorder(g, tabRect, m_Layout.m_Rect);
		}
		#endregion

		#region FitSize
		protected virtual void FitSize(ref int width, ref int height)
		{
			// Uses the same totalWidth rules as CalcSize, but changes only the thickness. The
			// other dimension passes through as given.
			int totalWidth = 0;

			// add padding
			totalWidth += m_iTabBorderPadding;

			// fit in the border width
			if (m_TabAlign == TabAlign.Bottom || m_TabAlign == TabAlign.Right)
				totalWidth += 1;

			int selectedTabDiff = Math.Max(2, m_iSelectedTabOffset);

			switch (m_TabStyle)
			{
				case TabStyle.Buttons:
				totalWidth += selectedTabDiff;
				break;
				
				case TabStyle.Standard:
					totalWidth += m_iSelectedTabOffset;
					break;
			}

			int iTabsRectWidth;
			switch (m_TabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
				iTabsRectWidth = m_Layout.m_iMaxTabHeight;
				height = iTabsRectWidth + totalWidth;

				// Clamped to s_iMinSize. For example, a max tab height of 12 plus 4 gives 16,
				// which is raised to 20.
				height = Math.Max(height, s_iMinSize);

				break;
				
				case TabAlign.Left:
				case TabAlign.Right:
				iTabsRectWidth = m_Layout.m_iMaxTabWidth;
				width = iTabsRectWidth + totalWidth;

				width = Math.Max(width, s_iMinSize);
				break;
			}
		}
		#endregion

		#region EnsureVisible
		public virtual bool EnsureVisible(NTab tab)
		{
			// Acts only when the scroll buttons are visible and no fit mode is active.
			if (!m_VerScroll.Visible || m_FitMode != TabFitMode.None)
				return false;

			Rectangle tabRect = tab.m_Rect;

			int scrollDelta = 0;
			switch (m_TabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
				// Scrolls left so the tab ends 2 pixels before the buttons, then back if its left
				// edge would pass the first-tab offset. For example, with right 210 and buttons at
				// 200, delta is -12. A tab wider than the space ends up aligned at the offset.
				if (tabRect.Right + 2 > m_VerScroll.Left)
					scrollDelta = m_VerScroll.Left - (tabRect.Right + 2);

				if (tabRect.Left + scrollDelta < m_iFirstTabOffset)
					scrollDelta += m_iFirstTabOffset - (tabRect.Left + scrollDelta);


				break;

				case TabAlign.Left:
				case TabAlign.Right:
				if (tabRect.Bottom + 2 > m_VerScroll.Top)
					scrollDelta = m_VerScroll.Top - (tabRect.Bottom + 2);

				if (tabRect.Top + scrollDelta < m_iFirstTabOffset)
					scrollDelta += m_iFirstTabOffset - (tabRect.Top + scrollDelta);

				break;
			}
			// Returns true only after it has moved the strip and notified.
			if (scrollDelta != 0)
			{
				m_iFirstTabStart += scrollDelta;
				OnFirstTabStartChanged();

				return true;
			}
			
			return false;
		}
		#endregion

		#region RemoveEmptySpace
		public virtual void RemoveEmptySpace()
		{
			// Scrolls back when the last tab ends more than 2 pixels before the buttons. For
			// example, with right 150 and buttons at 200, delta is 48, so a start of -30 becomes
			// 18 and ScrollStrip clamps it to 0.
			if (!m_VerScroll.Visible || m_FitMode != TabFitMode.None)
				return;

			int length = m_Tabs.Count;
			// With one tab or none, there is nothing to pull back.
			if (length <= 1)
				return;

			// Get the last tab
			NTab tab = m_Tabs[length-1];
			Rectangle tabRect = tab.m_Rect;
			int scrollDelta = 0;

			switch (m_TabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
				if (tabRect.Right + 2 < m_VerScroll.Left)
					scrollDelta = m_VerScroll.Left - (tabRect.Right + 2);
				
				break;
		
				case TabAlign.Left:
				case TabAlign.Right:
				if (tabRect.Bottom + 2 < m_VerScroll.Top)
					scrollDelta = m_VerScroll.Top - (tabRect.Bottom + 2);
				
				break;
			}

			if (scrollDelta == 0)
				return;

			ScrollStrip(scrollDelta);
		}
		#endregion

		#region ScrollStrip
		public virtual void ScrollStrip(int amount)
		{
			// The start is clamped to zero or below, and listeners are notified only when it
			// really changed.
			int start = m_iFirstTabStart;
			m_iFirstTabStart += amount;
			m_iFirstTabStart = Math.Min(0, m_iFirstTabStart);

			if (m_iFirstTabStart != start)
				OnFirstTabStartChanged();
		}
		#endregion

		#region ShouldUseSelectedFont
		protected internal virtual bool ShouldUseSelectedFont(bool forMeasure)
		{
			// Subclasses can decline the selected font for measuring or for drawing.
			return true;
		}
		#endregion

		#region Events

		#region OnSelectedTabChanged
		protected virtual void OnSelectedTabChanged(EventArgs e)
		{
			// Handlers are stored in the control's Events list under a static key.
			EventHandler handler = this.Events[_EventSelectedTabChanged] as EventHandler;
			if (handler != null) 
				handler(this, e);	
		}
		#endregion

		#region OnButtonCloseClicked
		protected internal virtual void OnButtonCloseClicked(EventArgs e)
		{
			EventHandler handler = this.Events[_EventCloseButtonClick] as EventHandler;
			if (handler != null) 
				handler(this, e);
		}
		#endregion

		#region OnButtonScroll
		protected internal virtual void OnButtonScrollLeftClicked()
		{
			// Moves the tabs right by the scroll step, stopping at zero. For example, -100 becomes
			// -60, and -20 becomes 0. It notifies even when the value did not change.
			if (m_Tabs.Count <= 1)
				return;

			m_iFirstTabStart += m_iTabScrollAmount;
			m_iFirstTabStart = Math.Min(0, m_iFirstTabStart);
			OnFirstTabStartChanged();
		}

		protected internal virtual void OnButtonScrollRightClicked()
		{
			if (m_Tabs.Count <= 1)
				return;
			
			// The step is cut so the last tab's right edge stops 2 pixels before the buttons. For
			// example, with step 40, right 230 and buttons at 200, 190 is below 198, so the step
			// becomes 32 and the edge lands at 198.
			NTab lastTab = m_Tabs[m_Tabs.Count-1];
			Rectangle tabRect = lastTab.m_Rect;

			int scrollAmount = m_iTabScrollAmount;
			switch (m_TabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
				if (tabRect.Right - scrollAmount < m_VerScroll.Left - 2)
					scrollAmount -= (m_VerScroll.Left - 2) - (tabRect.Right - scrollAmount);
				
				break;

				case TabAlign.Left:
				case TabAlign.Right:
				if (tabRect.Bottom - scrollAmount < m_VerScroll.Top - 2)
					scrollAmount -= (m_VerScroll.Top - 2) - (tabRect.Bottom - scrollAmount);
				break;
			}

			m_iFirstTabStart -= scrollAmount;
			OnFirstTabStartChanged();
		}
		#endregion

		#region OnButtonDropDownClicked
		protected internal virtual void OnButtonDropDownClicked()
		{
			int count = m_Tabs.Count;
			if (count == 0)
				return;

			// Does nothing while the menu is already running its loop.
			if (m_ContextMenu.m_Menu.LoopEntered)
				return;

			// The menu is rebuilt on every click with the current palette and the drop-down
			// button's window handle added to the menu hook.
			m_ContextMenu.Commands.DisposeChildren();
			m_ContextMenu.Palette.Copy(this.Palette);
			m_ContextMenu.m_Menu.m_Hook.m_aDestinationHandles.Add(m_VerScroll.dropDownButton.Handle);

			for (int i = 0; i < count; i++)
			{
				NTab tab = m_Tabs[i];
				
				// One command per tab. The tab is stored in the tag so OnContextMenuCommandClick
				// can map the click back to it.
				NCommand command = new NCommand ();
				command.m_Properties.m_sText = tab.m_sText;
				command.m_Properties.m_Tag = tab;
				command.m_Properties.m_Image = m_ImageList;
				command.m_Properties.m_ImageIndex = tab.m_ImageIndex;

				m_ContextMenu.Commands.Add(command);
			}

			// The menu opens in screen coordinates one pixel below the drop-down button.
			Point mp = m_VerScroll.PointToScreen(m_VerScroll.dropDownButton.Location);
			mp.Y += m_VerScroll.dropDownButton.Height+1;

			m_ContextMenu.Show (m_VerScroll.dropDownButton, mp);
		}

		protected virtual void OnContextMenuCommandClick(object sender, CommandEventArgs e)
		{
			NCommand command = e.Command;

			// Commands whose tag is not an NTab are ignored.
			NTab tab = command.m_Properties.m_Tag as NTab;
			if (tab == null)
				return;

			SetSelected(tab);
		}

		#endregion

		#region OnFirstTabStartChanged
		protected virtual void OnFirstTabStartChanged()
		{
			// Each scroll change relays out the tabs, repaints the strip and refreshes the button
			// states.
			m_Layout.Layout();
			Invalidate();

			m_VerScroll.UpdateState();
		}
		#endregion

		public event EventHandler SelectedTabChanged
		{
			// Handlers live in the control's Events list keyed by the static objects below.
			add    { this.Events.AddHandler(_EventSelectedTabChanged, value);   }
			remove { this.Events.RemoveHandler(_EventSelectedTabChanged, value);   }
		}
		private static readonly object _EventSelectedTabChanged = new object();


		public event EventHandler CloseButtonClick
		{
			add    { this.Events.AddHandler(_EventCloseButtonClick, value);   }
			remove { this.Events.RemoveHandler(_EventCloseButtonClick, value);   }
		}
		private static readonly object _EventCloseButtonClick = new object();

		#endregion
		#endregion
		#endregion

		#endregion

		#region NObfuscatorVisibleAttribute(false)

		#region Public Members

		public void UpdateTabs()
		{
			// Public way to rerun the full measure and layout pass.
			Init();
		}

		public void UpdateButtons()
		{
			// Public way to refresh the scroll buttons for the current size.
			m_VerScroll.ValidateRange();
		}

		#endregion

		#region Internal Members

		#region Methods

		#region GetClientRectangle
		/// <summary>
		/// Gets the client rectange of this tab control
		/// </summary>
		internal Rectangle GetClientRectangle()
		{
			NTabStripPanel ctrl = Parent as NTabStripPanel;
			int x = 0;
			int y = 0;
			int cx = 0;
			int cy = 0;

			if(Left < 0)
				x += Math.Abs(Left);

			// The host's button area width is taken off the visible width. A negative Left,
			// meaning the strip is scrolled, is added back so the rectangle stays in the visible
			// area. This assumes Parent is an NTabStripPanel.
			int scrollCX = ctrl.m_ButtonPanel.Visible == true ? ctrl.m_ButtonPanel.Width : 0;
			int scrollCY = ctrl.m_ButtonPanel.Visible == true ? ctrl.m_ButtonPanel.Height : 0;

			// For horizontal strips, x starts at the first-tab offset plus the amount the strip is
			// shifted left, and the width is the parent's width minus the button panel. For
			// example, offset 6, Left -50, parent 300 and panel 40 give x 56 and width 260.
			switch (m_TabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					x = m_iFirstTabOffset;

					if (Left < 0)
						x += Math.Abs(Left);

					cy = Height;
					cx = ctrl.Width - scrollCX;
					break;
			
				case TabAlign.Left:
				case TabAlign.Right:
					y = m_iFirstTabOffset;

					if (Top < 0)
						y += Math.Abs(Top);


					cx = Width;
					cy = ctrl.Height - scrollCY;
					break;
			}

			return new Rectangle(x, y, cx, cy);
		}
		#endregion

		#region PreferredSizeWithScrol
		internal Size PreferredSizeWithScrol()
		{
			// Adds the first-tab and selected-tab offsets, one TabSpace per tab and 2 pixels along
			// the strip axis. For example, width 200, offsets 6 and 2, and 5 tabs with space 2
			// give 220.
			Size psize = m_Layout.m_Size;
			int count = m_Tabs.Count;

			switch (m_TabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					psize.Width += m_iFirstTabOffset + m_iSelectedTabOffset + count * m_iTabSpace + 2;   
					break;

				case TabAlign.Left:
				case TabAlign.Right:
					psize.Height += m_iFirstTabOffset + m_iSelectedTabOffset + count * m_iTabSpace + 2; 
					break;
			}

			return psize;
		}
		#endregion

		#region Init
		internal void Init()
		{
			// Skipped entirely while suspended.
			if (m_iSuspended > 0)
				return;

			// Order matters: the offset is computed before SettleDownLayout copies it into
			// NTabInfo, the layout info is set before measuring, and layout runs before CalcSize
			// reads the largest tab extents.
			UpdateFirstTabOffset();
			Graphics g = CreateGraphics();

			SettleDownLayout();
			Measure(g);

			g.Dispose();

			if (m_FitMode == TabFitMode.Shrink)
				m_Layout.ShrinkTabs();

			m_Layout.Layout();

			// Assigning Size runs SetBoundsCore, which applies FitSize to the thickness.
			Size = CalcSize();

			// Keeps a selection whenever tabs exist by picking the first one.
			if (m_SelectedTab == null && m_Tabs.Count > 0)
				SetSelected(m_Tabs[0]);

			Invalidate();

			// Lets a hosting NTabStripPanel update its buttons after each rebuild.
			if (Parent is NTabStripPanel)
				((NTabStripPanel)Parent).UpdateButtonStates ();
		}
		#endregion

		#region Measure
		internal void Measure()
		{
			if (m_Tabs.Count == 0)
				return;

			// A temporary Graphics is created just for measuring and disposed afterwards.
			Graphics g = CreateGraphics();
			Measure(g);
			g.Dispose();
		}

		internal void Measure(Graphics g)
		{
			if (m_Tabs.Count == 0)
				return;

			NUIRenderer renderer = Renderer;
			
			if (renderer == null)
				return;

			// The vertical-direction flag is cleared on the renderer's shared StringFormat, so
			// measuring is always horizontal whatever state drawing left it in.
			renderer.m_StringFormat.FormatFlags &= ~StringFormatFlags.DirectionVertical;
			NMeasureStringInfo info = new NMeasureStringInfo(g, Font, renderer.m_StringFormat);
            
			// The selected font is used for measuring only when the subclass hook allows it.
			if (m_SelectedFont != null && ShouldUseSelectedFont(true))
				info.SelectedFont = m_SelectedFont;

			m_Layout.Measure(info);

		}
		#endregion

		#region SettleDownLayout
		/// <summary>
		/// set the layout info
		/// </summary>
		internal void SettleDownLayout()
		{
			NTabInfo ti = new NTabInfo(m_TabAlign, m_TabStyle, this.Palette);

			NPalette pal = this.Palette;
			if (pal != null)
			{
				// A flat palette overrides the TabSpace property: the space is 0 when flat buttons
				// use a border and 1 otherwise.
				if (pal.m_eTabFlatStyle == TabFlatStyle.Flat)
					ti.TabSpace = pal.m_bTabFlatButtonsUseBorder ? 0 : 1;
				else
					ti.TabSpace = m_iTabSpace;
			}
			else
				ti.TabSpace = m_iTabSpace;
			
			ti.FirstTabOffset = m_iFirstTabOffset;
			ti.SelectedTabOffset = m_iSelectedTabOffset;

			ti.HotTrack = m_bHotTrack;
			ti.CurveWidth = m_iTabCurveWidth;
			ti.Height = m_iHeight;
			ti.ImageList = m_ImageList;
			ti.ImageSize = m_IconSize;
			ti.Parent = this;
			ti.FitMode = m_FitMode;
			ti.TextOrientation = m_TextOrientation;
			ti.TextVisibility = m_iTextVisibility;

			m_Layout.SetTabInfo (ti);
			// The layout also gets the current control size for resize calculations.
			m_Layout.m_ResizeInfo.NewSize = Size;
		}
		#endregion

		#region IsDesignOrSuspended
		internal bool IsDesignOrSuspended()
		{
			if (this.DesignMode)
				return true;

			return m_bSuspended;
		}
		#endregion

		#region AdjustFirstTabStart
		/// <summary>
		/// When scrolled and the new length is at least the current one, the start moves toward
		/// zero by the growth. For example, start -60 and width 300 becoming 340 gives -20. Growth
		/// beyond 60 clamps to 0.
		/// </summary>
		internal bool AdjustFirstTabStart(int width, int height)
		{
			int oldStart = m_iFirstTabStart;
			if (IsSuspended)
				return false;

			PreferredSizeWithScrol();
			int delta = 0;

			switch (m_TabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					if (width >= Width && m_iFirstTabStart < 0)
						delta = width - Width;
					break;

				case TabAlign.Left:
				case TabAlign.Right:
					if (height >= Height && m_iFirstTabStart < 0)
						delta = height - Height;

					break;
			}

			m_iFirstTabStart += delta;
			m_iFirstTabStart = Math.Min(0, m_iFirstTabStart);

			return (oldStart != m_iFirstTabStart);
		}
		#endregion

		#endregion

		#region Properties

		#region HasArrows
		[Category("Nevron.TabStrip")]
		[DefaultValue(false)]
		[Description("Gets or sets a value indicating whether the tabstrip control will have scroll arrows.")]
		public bool HasArrows
		{
			get
			{
				return m_VerScroll.m_bScrollArrows;
			}
			set
			{
				// Button-visibility changes are ignored while a fit mode is active.
				if (value == m_VerScroll.m_bScrollArrows)
					return;

				if (m_FitMode != TabFitMode.None)
					return;

				m_VerScroll.HasScrollArrows(value);
			}
		}
		#endregion

		#region HasClose
		[Description("Gets or sets a value indicating whether the tabstrip control will have a close button.")]
		[Category("Nevron.TabStrip")]
		[DefaultValue(false)]
		public bool HasClose
		{
			get
			{
				return m_VerScroll.hasClose;
			}
			set
			{
				if (value == m_VerScroll.hasClose)
					return;

				if (m_FitMode != TabFitMode.None)
					return;

				m_VerScroll.HasClose(value);
			}
		}
		#endregion

		#region HasDropDown
		[Description("Gets or sets a value whether the tabstrip will have a drop-down button for selecting the currently active tab.")]
		[DefaultValue(false)]
		[Category("Nevron.TabStrip")]
		public bool HasDropDown
		{
			get
			{
				return m_VerScroll.m_bHasDropDown;
			}
			set
			{
				if (value == m_VerScroll.m_bHasDropDown)
					return;

				if (m_FitMode != TabFitMode.None)
					return;

				m_VerScroll.HasDropDown(value);
			}
		}
		#endregion

		#region Selectable
		[Browsable(false)]
		public bool Selectable
		{
			get
			{
				return m_bSelectable;
			}
			set
			{
				// Also updates the Selectable style and TabStop. OnMouseDown and WM_MOUSEACTIVATE
				// read the same flag.
				m_bSelectable = value;
				SetStyle(System.Windows.Forms.ControlStyles.Selectable, value);
				TabStop = value;
				Refresh();
			}
		}
		#endregion

		#region TabAlign
		[DefaultValue(TabAlign.Top)]
		[Category("Nevron.TabStrip")]
		[Description("Gets or sets the tab alignment for the strip.")]
		public TabAlign TabAlign
		{
			get
			{
				return m_TabAlign;
			}
			set
			{
				if (m_TabAlign == value)
					return;

				m_TabAlign = value;
				// A new alignment changes the layout axis, so the tabs are rebuilt and repainted.
				Init();
				Refresh();
			}
		}
		#endregion

		#region TabFitMode
		[Description("Gets or sets the fitting mode for the tabs.")]
		[DefaultValue(TabFitMode.None)]
		[Category("Nevron.TabStrip")]
		public TabFitMode TabFitMode
		{
			get
			{
				return m_FitMode;
			}
			set
			{
				if (m_FitMode == value)
					return;

				// Entering a fit mode removes the scroll arrows and the close button.
				if (value != TabFitMode.None)
				{
					m_VerScroll.HasScrollArrows(false);
					m_VerScroll.HasClose(false);
				}

				m_FitMode = value;
				Init();
				Refresh();
			}
		}
		#endregion

		#region TabStyle
		[Category("Nevron.TabStrip")]
		[DefaultValue(TabStyle.Standard)]
		[Description("Gets or sets the style of the tabs.")]
		public TabStyle TabStyle
		{
			get
			{
				return m_TabStyle;
			}
			set
			{
				if (m_TabStyle == value)
					return;

				m_TabStyle = value;
				// Init also recomputes the first-tab offset for the new style.
				Init();
			}
		}
		#endregion

		#region Tabs
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Nevron.TabStrip")]
		[Description("Gets the collection of NTab objects.")]
		public NTabCollection Tabs
		{
			get
			{
				return m_Tabs;
			}
		}
		#endregion

		#region AllowTabReorder
		[Category("Nevron.TabStrip")]
		[DefaultValue(false)]
		[Description("Gets or sets a value whether user can reorder tabs using mouse dragging.")]
		public bool AllowTabReorder
		{
			get
			{
				return m_bAllowTabReorder;
			}
			set
			{
				m_bAllowTabReorder = value;
			}
		}
		#endregion

		#region SelectedTab
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NTab SelectedTab
		{
			get
			{
				return m_SelectedTab;
			}
			set
			{
				// Null, the current tab, or a tab outside this collection is ignored.
				if (value == null || value == m_SelectedTab)
					return;

				if (m_Tabs.IndexOf(value) == -1)
					return;

				SetSelected(value);
			}
		}
		#endregion

		#region SelectedIndex
		[Browsable(false)]
		[DefaultValue(0)]
		public int SelectedIndex
		{
			get
			{
				// -1 means nothing is selected.
				if (m_SelectedTab == null)
					return -1;

				return m_Tabs.IndexOf(m_SelectedTab);
			}
			set
			{
				// Out-of-range indexes are ignored silently.
				if (value < 0 || value > m_Tabs.Count - 1)
					return;

				if (value == SelectedIndex)
					return;

				NTab tab = m_Tabs[value];
				SetSelected(tab);
			}
		}
		#endregion

		#region HotTrack
		[DefaultValue(true)]
		[Description("Gets or sets a value whether each tab will display feedback when hovered.")]
		[Category("Nevron.TabStrip")]
		public bool HotTrack
		{
			get
			{
				return m_bHotTrack;
			}
			set
			{
				// Only stored here. OnMouseLeave and SetHovered read it at once, and the layout
				// gets it at the next Init.
				m_bHotTrack = value;
			}
		}
		#endregion

		#region HasBorder
		[Description("Gets or sets a value whether the tabstrip has border.")]
		[DefaultValue(true)]
		[Category("Nevron.TabStrip")]
		public bool HasBorder
		{
			get
			{
				return m_bHasBorder;
			}
			set
			{
				if (m_bHasBorder == value)
					return;

				m_bHasBorder = value;
				Refresh();
			}
		}
		#endregion

		#region AutoSize
		[Description("Gets or sets a value whether the tabstrip will autosize itself.")]
		[DefaultValue(true)]
		[Category("Nevron.TabStrip")]
		public override bool AutoSize
		{
			get
			{
				return m_bAutoSize;
			}
			set
			{
				if (m_bAutoSize == value)
					return;

				m_bAutoSize = value;

				// Turning AutoSize on resizes at once. Turning it off keeps the current size.
				if (m_bAutoSize)
					Size = CalcSize();
			}
		}
		#endregion

		#region ImageList
		[Description("Gets or sets the image list associated with the tab strip.")]
		[DefaultValue(null)]
		[Category("Nevron.TabStrip")]
		public System.Windows.Forms.ImageList ImageList
		{
			get
			{
				return m_ImageList;
			}
			set
			{
				m_ImageList = value;
				Init();
			}
		}
		#endregion

		#region TabCurveWidth
		[DefaultValue(4)]
		[Description("Gets or sets the width of the curve that is used to round the tabs.")]
		[Category("Nevron.TabStrip")]
		public int TabCurveWidth
		{
			get
			{
				return m_iTabCurveWidth;
			}
			set
			{
				if (value == m_iTabCurveWidth)
					return;

				m_iTabCurveWidth = value;
				// The full rebuild runs only when there are tabs. A repaint happens either way.
				if (m_Tabs.Count > 0)
					Init();
				Refresh();
			}
		}
		#endregion

		#region SelectedTabOffset
		[Description("Gets or sets a value indicating the offset of the selected tab.")]
		[DefaultValue(2)]
		[Category("Nevron.TabStrip")]
		public int SelectedTabOffset
		{
			get
			{
				return m_iSelectedTabOffset;
			}
			set
			{
				if (value == m_iSelectedTabOffset)
					return;

				// Clamped to the range 0 to 2, so 5 becomes 2 and -1 becomes 0. The equality test
				// runs before the clamp, and the layout receives the value only at the next Init.
				value = Math.Min(2, value);
				value = Math.Max(0, value);

				m_iSelectedTabOffset = value;

				if (m_Tabs.Count > 0)
					Refresh();
			}
		}
		#endregion

		#region TabSpace
		[DefaultValue(2)]
		[Description("Gets or sets the amount among separate tabs.")]
		[Category("Nevron.TabStrip")]
		public int TabSpace
		{
			get
			{
				return m_iTabSpace;
			}
			set
			{
				if (value == m_iTabSpace)
					return;

				// Negative spacing is raised to 0.
				value = Math.Max(0, value);
				m_iTabSpace = value;
				Init();
			}
		}
		#endregion

		#region TabWidthPadding
		[DefaultValue(5)]
		[Description("Gets or sets the horizontal spacing in tabs.")]
		[Category("Nevron.TabStrip")]
		public int TabWidthPadding
		{
			get
			{
				return m_iTabWidthPadding;
			}
			set
			{
				if (value == m_iTabWidthPadding)
					return;

				// Values below 2 are raised to 2.
				value = Math.Max(2, value);
				m_iTabWidthPadding = value;
				Init();
			}
		}
		#endregion

		#region TabHeightPadding
		[Description("Gets or sets the vertical spacing in tabs.")]
		[DefaultValue(2)]
		[Category("Nevron.TabStrip")]
		public int TabHeightPadding
		{
			get
			{
				return m_iTabHeightPadding;
			}
			set
			{
				if (value == m_iTabHeightPadding)
					return;

				// Values below 2 are raised to 2.
				value = Math.Max(2, value);
				m_iTabHeightPadding = value;
				Init();
			}
		}
		#endregion

		#region TabBorderPadding
		[DefaultValue(2)]
		[Description("Gets or sets the padding of the tabs from the border.")]
		[Category("Nevron.TabStrip")]
		public int TabBorderPadding
		{
			get
			{
				return m_iTabBorderPadding;
			}
			set
			{
				if (value == m_iTabBorderPadding)
					return;

				// Negative padding is raised to 0.
				value = Math.Max(0, value);
				m_iTabBorderPadding = value;
				Init();
			}
		}
		#endregion

		#region MaxSize
		[Category("Nevron.TabStrip")]
		[DefaultValue(-1)]
		[Description("Gets or sets the amount among separate tabs.")]
		public int MaxSize
		{
			get
			{
				return m_iMaxSize;
			}
			set
			{
				if (value == m_iMaxSize)
					return;

				// -1 stays as the no-limit value. Any other value is at least 4, so 0 becomes 4.
				if (value != -1)
					value = Math.Max(4, value);

				m_iMaxSize = value;
				Init();
			}
		}
		#endregion

		#region DrawTextFlags
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int DrawTextFlags
		{
			get
			{
				return m_iDrawTextFlags;
			}
			set
			{
				if (value == m_iDrawTextFlags)
					return;

				m_iDrawTextFlags = value;
				Init();
			}
		}
		#endregion

		#region TextOrientation
		[Category("Nevron.TabStrip")]
		[DefaultValue(TextOrientation.Horizontal)]
		[Description("Gets or sets the orientation for the tabs text.")]
		public TextOrientation TextOrientation
		{
			get
			{
				return m_TextOrientation;
			}
			set
			{
				if (m_TextOrientation == value)
					return;

				m_TextOrientation = value;
				Init();
			}
		}
		#endregion

		#region ShowFocusRect
		[Description("Gets or sets a value whether a selected tab will display focus rect.")]
		[Category("Nevron.TabStrip")]
		[DefaultValue(true)]
		public bool ShowFocusRect
		{
			get
			{
				return m_bShowFocusRect;
			}
			set
			{
				m_bShowFocusRect = value;
				Refresh();
			}
		}
		#endregion

		#region SelectedFont
		[Category("Nevron.TabStrip")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Description("Gets or sets the Font object to be used when rendering selected tab's text.")]
		[Browsable(false)]
		public virtual Font SelectedFont
		{
			get
			{
				return m_SelectedFont;
			}
			set
			{
				// Compares by reference. A new font triggers a full remeasure.
				if (m_SelectedFont == value)
					return;

				m_SelectedFont = value;
				Init();
			}
		}
		#endregion

		#region TextVisibility
		[DefaultValue(TabTextVisibility.All)]
		[Category("Nevron.TabStrip")]
		[Description("Gets or sets a value indicating who to display text on tabs.")]
		public TabTextVisibility TextVisibility
		{
			get
			{
				return m_iTextVisibility;
			}
			set
			{
				if (m_iTextVisibility == value)
					return;

				m_iTextVisibility = value;
				Init();
			}
		}
		#endregion

		#region Override
		#region BackColor
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public new Color BackColor
		{
			get
			{
				return base.BackColor;
			}
			set
			{
				// Hidden from the designer and never serialized, because UpdateBackColor computes
				// it from the palette.
				base.BackColor = value;
			}
		}

		[NObfuscatorVisibleAttribute (false)]
		private bool ShouldSerializeBackColor()
		{
			return false;
		}
		#endregion

		#region ForeColor
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public new Color ForeColor
		{
			get
			{
				return base.ForeColor;
			}
			set
			{
				// Hidden from the designer and never serialized, like BackColor.
				base.ForeColor = value;
			}
		}

		[NObfuscatorVisibleAttribute (false)]
		private bool ShouldSerializeForeColor()
		{
			return false;
		}
		#endregion
		#endregion

		#region ImageSize
		[Description("Gets or sets the size used to calculate tabs' image bounds.")]
		public Size ImageSize
		{
			get 
			{
				return m_IconSize; 
			}
			set
			{
				if (m_IconSize == value)
					return;

				// Each dimension is at least 4, so (2, 20) becomes (4, 20). The equality test runs
				// before the clamp.
				value.Width = Math.Max(value.Width, 4);
				value.Height = Math.Max(value.Height, 4);
				m_IconSize = value;
				Init();
			}
		}

		private bool ShouldSerializeImageSize()
		{
			// Serialized only when it differs from the 16x16 size set in the constructor.
			return m_IconSize != new Size(16, 16);
		}
		#endregion

		#endregion
		#endregion
		#endregion
	}
}
