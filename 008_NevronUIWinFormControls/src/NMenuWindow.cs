/*
 * Implements the popup window that lays out and shows a menu's commands, both for drop-downs
 * opened from a parent command and for context menus opened at a point. Showing runs a fixed
 * sequence: measure commands, size the window, arrange, choose an alignment, position, fit to the
 * screen, then show with optional animation and a drop shadow. Tall menus get scroll buttons at
 * top and bottom, and the commands are offset and hidden to fit between them. Hover uses a timer
 * to drop down submenus, and clicks reach the top-level parent's hook so that a running modal menu
 * loop can be closed.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;

using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Nevron.UI.WinForm.Controls
{
	//	Class - NMenuWindow	(client area menu - a popup window with commands inside)
	[ToolboxItem(false), LicenseProvider(typeof(NLicenseProvider))]
	public partial class NMenuWindow : NCommandParent
	{
		#region Fields

		/// <summary>
		/// Drop shadow window; it is disposed and recreated on each ShowShadow call.
		/// </summary>
		[NonSerialized]
		internal NShadowControl m_Shadow;
		/// <summary>
		/// Command that opened this menu; null for a menu shown at a point. It drives
		/// TopLevelParent, AdjustAlignment and AdjustLocation.
		/// </summary>
		[NonSerialized]
		internal NCommand m_parentCommand;
		/// <summary>
		/// Scroll buttons, created only by AddTitleBar when the menu is taller than the working
		/// area.
		/// </summary>
		[NonSerialized]
		internal NScrollButton m_ScrollUp;
		[NonSerialized]
		internal NScrollButton m_ScrollDown;
		[NonSerialized]
		internal Rectangle m_rcScreen;
		internal MenuAlignment m_Alignment;
		internal bool m_DropShadow;
		/// <summary>
		/// True from ShowWindow until dispose or loop exit.
		/// </summary>
		internal bool m_bShowing;
		internal bool m_bClosing;
		/// <summary>
		/// Set by SetSize when scroll buttons are added; ShowWindow then shifts commands down by 22
		/// and AdjustScrollers reserves 24 pixels at each end.
		/// </summary>
		internal bool m_bExtendTitleBar;
		internal bool m_useGlassRendering;
		internal bool m_bAllowParent;
		/// <summary>
		/// Set to true by InitDefault; no code in this class reads it.
		/// </summary>
		internal bool m_bFitInScreen;
		/// <summary>
		/// Main window used as the owner in CreateParams, or null when there is none;
		/// FitWindowInScreen maps the location through it.
		/// </summary>
		internal Control m_winForm;
		internal NMenuOptions m_menuOptions;
		/// <summary>
		/// Shared by every menu window; NPopupMenuWindow.Show fills it with the screen of its
		/// caller. It is used instead of the system working area only when m_bAdjustLocation is
		/// set.
		/// </summary>
		internal static Rectangle s_WorkingArea;

		#endregion

		#region Constructors And Finalizer

		//	Constructor exposed to the user, takes the commands manager
		public NMenuWindow(
			NCommandBarsManager manager)
			: 
			base(manager)
		{
		}

		//	Necessary for serialization/deserialization
		public NMenuWindow()
		{
		}

		#endregion

		#region Base Overrides

		protected override void OnLoad()
		{
			// do nothing
		}

		//	Mask the create params, we want to make the parent the main window
		protected override CreateParams CreateParams
		{
			get
			{
				if(DesignMode)
					return base.CreateParams;

				// A fresh CreateParams replaces the base style entirely, so the popup has no
				// border or caption.
				CreateParams cp = new CreateParams();
				// Mono's X11 driver reads the caption, so it must not be null.
				cp.Caption = string.Empty;
				cp.Style = unchecked((int)0x80000000); // WS_POPUP
				Control c = NUIManager.MainWindow;
				// Mono's window system makes a window with a parent that parent's child, placed in
				// its client coordinates; there the popup stays without an owner, a top-level
				// window placed in screen coordinates.
				if(c != null && !NUIManager.m_bMono)
				{
					// With an owner handle the popup stays above the main window and follows it
					// when minimized.
					cp.Parent = c.Handle;
					m_winForm = c;
				}
				else
				{
					cp.Parent = IntPtr.Zero;
					m_winForm = null;
				}
				// The tool-window style keeps the popup off the taskbar; topmost keeps it above
				// other windows.
				cp.ExStyle = 0x00000080 | 0x00000008; // WS_EX_TOOLWINDOW | WS_EX_TOPMOST
				return cp;
			}
		}

		//	Override the window proc
		//	We don't want to be selected as the active windows - we will 
		//	select the window on mouse up if needed
		protected override void WndProc(ref Message m)
		{
			switch(m.Msg)
			{
				case 0x0021: // WM_MOUSEACTIVATE
					// Refuses activation on mouse clicks, so the form that opened the menu keeps
					// focus and its title bar stays active.
					m.Result = (IntPtr)3; // MA_NOACTIVATE
					break;

				default:
					base.WndProc(ref m);
					break;
			}
		}
		//	Override OnParentChanged
		protected override void OnParentChanged(EventArgs e)
		{
			base.OnParentChanged(e);
			// Unless parenting is allowed, any new parent is removed again and the window goes
			// back to being top-level.
			if(!m_bAllowParent)
				AllowParent = false;
		}

		//	Determines the size of the command and the area that it will occupy
		protected internal override void MeasureCommand(MeasureCommandEventArgs args)
		{
			//	the arrow of a popup is bigger than that of a toolbar
			Size szArrow = m_menuOptions.m_szArrow;
			Size szImage = m_menuOptions.m_szImage;

			// The arrow cell grows to hold the image plus a 2-pixel margin on each side; for
			// example, an arrow of 16x16 and an image of 16x16 give a 20x20 cell.
			szArrow.Width = Math.Max(szArrow.Width, szImage.Width + 4);
			szArrow.Height = Math.Max(szArrow.Height, szImage.Height + 4);

			NCommand comm = args.m_pressedCommand;

			// Width of the image column: with a 20-pixel cell this is 28, doubled to 56 for an
			// image skin, and zero when no image skin is drawn.
			int w = szArrow.Width + 8;

			if(m_menuOptions.m_bImageSkin)
				w *= 2;

			if(!m_menuOptions.m_bDrawImageSkin)
				w = 0;

			// The width limit of 10000 lets the text measure on a single line.
			args.m_TextSize = Size.Round(args.m_Graphics.MeasureString(comm.m_Properties.m_sText, Font, 10000, NUIRenderer.DefaultStringFormat));

			// special case for host controls
			if(comm is NControlHostCommand)
			{
				NControlHostCommand cmd = comm as NControlHostCommand;

				// A host command without a control takes only the size of the arrow cell.
				if(cmd.m_Control == null)
				{
					args.m_Size = new Size(szArrow.Width, szArrow.Height);
					return;
				}

				w += args.m_TextSize.Width;
			
				if(m_menuOptions.m_bImageAlignment && m_menuOptions.m_bDrawImageSkin)
					w += 12;

				// The hosted control keeps its configured width and height, and the command width
				// adds the image column and label to it.
				args.m_Size = new Size(w + cmd.m_width, cmd.m_height);

				cmd.m_Control.Height = args.m_Size.Height;
				cmd.m_Control.Width = cmd.m_width;
				return;
			}

			if(comm.m_Properties.m_Shortcut.m_key != Keys.None)
			{
				// The shortcut is measured with a tab and a digit appended, so the width includes
				// room for the gap before the shortcut.
				string szShorcut = comm.m_Properties.m_Shortcut.ToString() + "\t1";
				args.m_shortcutSize = NUIRenderer.MeasureText(args.m_Graphics, szShorcut, Font, m_Renderer.m_StringFormat);
			}
			
			// calculate text size + shortcut size
			w += args.m_TextSize.Width;
			w += args.m_shortcutSize.Width;

			//	if any command has drop down space for the arrow
			if(comm.IsDropDown())
				w += m_iArrowWidth + 4;

			Size strSize = args.m_TextSize;

			// pick up the greater height
			szArrow.Height = Math.Max(szArrow.Height, strSize.Height);

			// A 4-pixel inner margin plus another 10 in the final size; the height is the taller
			// of the arrow cell and the text, plus 2.
			w += 4;
			int h = szArrow.Height + 2;

			args.m_Size = new Size(w + 10, h);
		}

		protected internal override Rectangle GetArrowRect(NCommand comm)
		{
			// The arrow is a square of m_iArrowWidth at the right of the command, centered
			// vertically; x comes from the rectangle's width, so a 150-pixel-wide, 22-pixel-high
			// command with an 8-pixel arrow gives x 142 and y top + 7.
			Rectangle area = comm.m_State.m_measuredRect;
			int arrowWidth = m_iArrowWidth;
			
			return new Rectangle(
				area.Width - arrowWidth,
				area.Top + (area.Height - arrowWidth)/2,
				arrowWidth, arrowWidth);
		}

		//	Update child controls
		protected override void UpdateChildControl(Control c)
		{
			if(c == null)
				return;

			// Children such as scroll buttons and hosted controls take the renderer's palette
			// colors.
			NUIManager.ApplyPalette(c, m_Renderer.m_Palette, false);			
		}
		#endregion

		#region Initialization
		protected override void PreInit()
		{
			base.PreInit();
			// Plain menu windows are not always shown; NPopupMenuWindow sets this flag back to
			// true after this call.
			m_bShowAlways = false;
		}
		protected override void InitDefault()
		{
			// Options are created before the base defaults run, so they exist by the time any
			// later step reads them.
			m_menuOptions = new NMenuOptions();
			this.Font = SystemInformation.MenuFont;
			
			base.InitDefault();
			m_extendedSize = true;
			m_bShowing = false;
			m_bFitInScreen = true;
			m_DropShadow = Nevron.Utility.NUser32.CanHaveShadow();
			m_Alignment = MenuAlignment.Automatic;
			m_ShowTooltips = false;
			m_bDropDownToolbar = false;
			m_bActive = false;
			m_layout = CommandLayout.VerticalMaxWidth;
			BackColor = SystemColors.Window;
			m_CommandStyle = CommandStyle.ImageAndText;
		}

		#endregion

		#region Dispose

		protected override void PerformDispose()
		{
			m_bShowing = false;
			if(m_Shadow != null)
				m_Shadow.Dispose();
			base.PerformDispose ();
		}

		#endregion

		#region Overrides
		protected override NCommandRenderer CreateRendererCore()
		{
			return new NMenuRenderer(this);
		}
		
		internal override void CreateScroller()
		{
			m_ScrollHelper = new NScrollHelper(this);
		}

		protected override void CreateMouseToolCore()
		{
			m_MouseTool = new NMenuWindowMouseTool(this);
		}

		//	onpopup event occured
		//	this is the place to decide the popups size, amrking too positions etc
		protected internal override void SetSize()
		{
			// The window is 4 pixels wider and taller than the layout's preferred size when it
			// fits the working area.
			Size szMenu = m_Layout.GetPrefferedSize();

			// offset the menu area 
			Rectangle rcWorkingArea = SystemInformation.WorkingArea;
			szMenu.Width += 4;
			
			// test the height of the popup
			if(szMenu.Height + 4 <= rcWorkingArea.Height)
			{
				//	adjust the height to fit in the client area
				szMenu.Height += 4;
				Size = szMenu;
				return;
			}

			// get the biggest command which height that is
			szMenu.Height = m_Layout.GetPrefferedSize().Height + 4;
			// Too tall for the working area: the window still gets its full preferred height, and
			// scroll buttons plus the title-bar flag handle the overflow. Each command's
			// visibility is then reset to its own visible flag.
			Size = szMenu;

			AddTitleBar();

			m_bExtendTitleBar = true;

			// turn visibility off and on
			foreach(NCommand comm in m_items)
				comm.SetVisibility(comm.m_Properties.m_bVisible);
		}

		protected override void SetHovered(NCommand comm)
		{
			// Only one command is hovered at a time; the old one is cleared first.
			NCommand hovered = m_items[CommandState.Hovered];
			if(hovered != null)
				ClearHovered(hovered);
			
			// The drop-down timer restarts only when the hover moves to another command, so
			// hovering over the same command does not push back its drop-down.
			if(hovered != comm)
			{
				m_Timer.Stop();
				m_Timer.Start();
			}

			comm.m_State.m_State = CommandState.Hovered;

			// The dropped-down command is repainted because its look depends on the hover state.
			NCommand dropped = m_items[CommandState.DroppedDown];
			if(dropped != null)
				Invalidate(dropped.m_State.m_measuredRect);
		}

		/// <summary>
		/// Hover timer tick: if the hovered command is still under the mouse it drops down;
		/// otherwise any open drop-down closes. The timer stops in every case except when a
		/// drop-down opens.
		/// </summary>
		protected override void OnTimer(object sender, EventArgs e)
		{
			if(m_bIsDisposed)
				return;

			NCommand hovered = m_items[CommandState.Hovered];

			if(hovered == null)
			{
				m_Timer.Stop();
				return;
			}

			Point mousePos = PointToClient(Control.MousePosition);

			if(hovered.IsPointInMeasuredArea(mousePos, false))
			{
				SetCommandState(hovered, CommandState.DroppedDown);
				return;
			}

			NCommand comm = m_items[CommandState.DroppedDown];
			if(comm != null)
				ClearDropped(comm);

			m_Timer.Stop();
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			if(e.Button != MouseButtons.Left)
				return;

			// While the mouse tool holds capture, for instance during a drag, a release is not a
			// click.
			if(m_MouseTool.HasCapture())
				return;

			NCommand pressed = m_MouseTool.OnMouseUp(e);

			if(pressed == null)
				return;

			// Items that close the context menu on click end the menu loop before their click
			// runs.
			if(pressed.m_Properties.m_bKeepContextMenuOpen)
				ExitMenuLoop();

			pressed.PerformClick();
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			// While capture is held, presses go to the drag tool instead of the mouse tool.
			if(m_MouseTool.HasCapture())
				m_DragTool.OnMouseDown(e);
			else
				m_MouseTool.OnMouseDown(e);
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			NCommand hoveredComm = m_items[CommandState.Hovered];

			// A hosted control that has focus keeps its hover when the mouse leaves, so input to
			// it is not interrupted.
			if(hoveredComm is NControlHostCommand && ((NControlHostCommand)hoveredComm).Focused)
				return;

			base.OnMouseLeave (e);
			NCommand dropped = m_items[CommandState.DroppedDown];
			if(dropped != null)
				Invalidate(dropped.m_State.m_measuredRect);
		}
		#endregion

		#region Properties

		/// <summary>
		/// Climbs parent commands to the root menu or bar; ShowWindow and ExitMenuLoop use the
		/// result to reach the hook provider that owns the modal loop.
		/// </summary>
		public override NCommandParent TopLevelParent
		{
			get
			{
				if(m_parentCommand != null)
					return m_parentCommand.TopLevelParent;
				return this;
			}
		}

		internal bool AllowParent
		{
			get
			{
				return m_bAllowParent;
			}
			set
			{
				m_bAllowParent = value;
				// Setting false while parented detaches the window and makes it top-level again.
				if(value || Parent == null)
					return;

				Parent = null;
				SetTopLevel(true);
			}
		}

		public NMenuOptions MenuOptions
		{
			get
			{
				return m_menuOptions;
			}
			set
			{
				m_menuOptions = value;
			}
		}

		public MenuAlignment Alignment
		{
			get
			{
				return m_Alignment;
			}
		}

		#endregion

		#region Show Methods

		/// <summary>
		/// Drop-down path. Alignment must be chosen before the location, because AdjustLocation
		/// reads m_Alignment, and the size must be set first, because both use Width and Height.
		/// </summary>
		protected internal virtual void Show(NCommand parent, bool animate)
		{
			// Glass rendering is used only for the visual-style background mode when the palette
			// is not in explorer-bar mode.
			m_useGlassRendering = 
				m_Renderer.m_Palette.m_BackgroundMode == NCommandBarsBackgroundMode.VisualStyle 
				&& !m_Renderer.m_Palette.m_ExplorerBar;

			this.AllowDrop = m_parent != null && NCommandBarsManager.c_AllowDrop;
			m_parentCommand = parent;

			MeasureCommands();
			SetSize();
			m_Layout.Arrange();
			AdjustAlignment();
			AdjustLocation();
			ShowWindow(animate);
		}

		/// <summary>
		/// Context-menu path: the window is placed at a screen point instead of next to a parent
		/// command, and is always requested with animation.
		/// </summary>
		public virtual void Show(Point pt)
		{
			MeasureCommands();
			SetSize();
			// arrange the commands
			m_Layout.Arrange();
			AdjustAlignment();
			AdjustLocation(pt);
			ShowWindow(true);
		}

		protected internal virtual bool ShouldAnimate()
		{
			// Menus holding child controls, such as scroll buttons or hosted controls, and menus
			// whose mouse tool has capture, appear without animation.
			if (
				this.Controls.Count > 0 ||
				m_MouseTool.HasCapture())
				return false;

			return NUIManager.m_MenuOptions.m_eAnimation != MenuAnimation.None;
		}

		protected internal virtual void ShowWindow(bool animate)
		{
			// Registers this window with the root menu's hook so it knows which popup is current.
			NCommandParent topParent = TopLevelParent;
			if(topParent is INHookProvider)
				((INHookProvider)topParent).Hook.SetMenuOwner(this);
			
			// popup is on screen - mark it so
			m_bShowing = true;

			// fit it in the screen
			FitWindowInScreen();

			// don't use title bars if there are no scroll buttons
			if(m_bExtendTitleBar)
				OffsetCommands(0, 22);

			// adjust visibility of scroll buttons
			AdjustScrollers();
			
			// repaint after size modifications
			SmartRefresh();

			// When no animation applies, the window is shown without taking activation.
			if (animate && ShouldAnimate())
			{
				int time = NUIManager.m_MenuOptions.m_nAnimationLength;

				switch(NUIManager.m_MenuOptions.m_eAnimation)
				{
					case MenuAnimation.Fade:
						Nevron.Utility.NUser32.AnimateWindow(Handle, time, Nevron.Utility.NUser32.AW_BLEND);
						break;

					case MenuAnimation.Slide:
						SlideIn(time);
						break;

					case MenuAnimation.Scroll:
						ScrollIn(time);
						break;

					case MenuAnimation.Unfold:
						UnfoldIn(time);
						break;
				}
			}
			else
				Nevron.Utility.NUser32.ShowWindow(Handle, Nevron.Utility.NUser32.SW_SHOWNOACTIVATE);

			ShowShadow();
		}

		internal void ShowShadow()
		{
			// Any earlier shadow is disposed before the options are checked, so a menu reshown
			// with shadows turned off loses its old shadow.
			if(m_Shadow != null)
				m_Shadow.Dispose();
			if(!m_DropShadow || !m_menuOptions.m_drawShadow || m_MouseTool.HasCapture())
				return;

			// only draw a shadow if menu shadows are enabled
			if(!NUIManager.m_MenuOptions.m_bShowShadow)
				return;

			m_Shadow = new NShadowControl(this);
			m_Shadow.ShowWindow();
		}

		#endregion

		#region Animation

		internal void SlideIn(int time)
		{
			// Automatic is treated like Right, sliding left to right; Bottom slides downward and
			// Top slides upward.
			switch (m_Alignment)
			{
				case MenuAlignment.Right:
				
				case MenuAlignment.Automatic:

					Nevron.Utility.NUser32.AnimateWindow(Handle, time, Nevron.Utility.NUser32.AW_SLIDE | Nevron.Utility.NUser32.AW_HOR_POSITIVE);
					break;

				case MenuAlignment.Left:

					Nevron.Utility.NUser32.AnimateWindow(Handle, time, Nevron.Utility.NUser32.AW_SLIDE | Nevron.Utility.NUser32.AW_HOR_NEGATIVE);
					break;

				case MenuAlignment.Bottom:

					Nevron.Utility.NUser32.AnimateWindow(Handle, time, Nevron.Utility.NUser32.AW_SLIDE | Nevron.Utility.NUser32.AW_VER_POSITIVE);
					break;

				case MenuAlignment.Top:

					Nevron.Utility.NUser32.AnimateWindow(Handle, time, Nevron.Utility.NUser32.AW_SLIDE | Nevron.Utility.NUser32.AW_VER_NEGATIVE);
					break;
			}
		}
		
		internal void ScrollIn(int time)
		{
			switch (m_Alignment)
			{
				case MenuAlignment.Right:
				
				case MenuAlignment.Automatic:

					Nevron.Utility.NUser32.AnimateWindow(Handle, time, Nevron.Utility.NUser32.AW_HOR_POSITIVE);
					break;

				case MenuAlignment.Left:

					Nevron.Utility.NUser32.AnimateWindow(Handle, time, Nevron.Utility.NUser32.AW_HOR_NEGATIVE);
					break;

				case MenuAlignment.Bottom:

					Nevron.Utility.NUser32.AnimateWindow(Handle, time, Nevron.Utility.NUser32.AW_VER_POSITIVE);
					break;

				case MenuAlignment.Top:

					Nevron.Utility.NUser32.AnimateWindow(Handle, time, Nevron.Utility.NUser32.AW_VER_NEGATIVE);
					break;
			}
		}

		internal void UnfoldIn(int time)
		{	
			// Unfolding moves diagonally from the corner next to the parent: Right, Automatic and
			// Bottom grow right and down, Left grows left and down, Top grows right and up.
			switch (m_Alignment)
			{
				case MenuAlignment.Right:
				
				case MenuAlignment.Automatic:

				case MenuAlignment.Bottom:

					Nevron.Utility.NUser32.AnimateWindow(Handle, time, Nevron.Utility.NUser32.AW_SLIDE | Nevron.Utility.NUser32.AW_HOR_POSITIVE | Nevron.Utility.NUser32.AW_VER_POSITIVE);
					break;

				case MenuAlignment.Left:

					Nevron.Utility.NUser32.AnimateWindow(Handle, time, Nevron.Utility.NUser32.AW_SLIDE | Nevron.Utility.NUser32.AW_HOR_NEGATIVE | Nevron.Utility.NUser32.AW_VER_POSITIVE);
					break;

				case MenuAlignment.Top:

					Nevron.Utility.NUser32.AnimateWindow(Handle, time, Nevron.Utility.NUser32.AW_SLIDE | Nevron.Utility.NUser32.AW_HOR_POSITIVE | Nevron.Utility.NUser32.AW_VER_NEGATIVE);
					break;
			}
		}

		#endregion

		#region Adjust Helper Methods

		protected internal virtual void AdjustLocation(Point pt)
		{
			// The caller's screen area is used only when m_bAdjustLocation is set; otherwise the
			// primary working area is used.
			Rectangle screenRect = m_menuOptions.m_bAdjustLocation ? s_WorkingArea : SystemInformation.WorkingArea;
			int height = Height;
			int width = Width;

			switch(m_Alignment)
			{
				case MenuAlignment.Top:
					pt.Y -= Height;
					break;

				case MenuAlignment.Right:
					pt.X -= Width;
					break;

				// Automatic flips each axis that would overflow; for example, with a screen bottom
				// of 1040, a point at y 900 and a height of 200, 1100 exceeds 1040, so the menu
				// opens upward at y 700.
				case MenuAlignment.Automatic:
					if(pt.Y + height > screenRect.Bottom)
						pt.Y -= height;
					if(pt.X + width > screenRect.Right)
						pt.X -= width;
					break;
			}

			// The result is clamped to the screen's top-left corner after any flip.
			pt.X = Math.Max(pt.X, screenRect.X);
			pt.Y = Math.Max(pt.Y, screenRect.Y);
			Location = pt;
		}

		protected internal virtual void AdjustLocation()
		{
			if(m_parentCommand == null)
				return;

			Rectangle rcRoot = m_parentCommand.m_State.m_measuredRect;
			// The parent command's rectangle is moved into screen coordinates so the popup can sit
			// next to it.
			rcRoot = m_parentCommand.m_Parent.RectangleToScreen(rcRoot);

			//	is this command on a toolbar
			bool bFromToolbar = (m_parentCommand.m_Parent is NToolbar);

			int x = 0, y = 0;

			switch(m_Alignment)
			{	
				case MenuAlignment.Bottom:
					x = rcRoot.Left;
					y = rcRoot.Bottom - 1;
					break;
				
				case MenuAlignment.Right:
					// A menu opened from a toolbar overlaps the button by one pixel; one opened
					// from another menu leaves a one-pixel gap.
					if(bFromToolbar)
						x = rcRoot.Right - 1;
					else
						x = rcRoot.Right + 1;
					y = rcRoot.Top;
					break;

				case MenuAlignment.Left:
					if(bFromToolbar)
						x = rcRoot.Left - Width + 1;
					else
						x = rcRoot.Left - Width - 1;
					y = rcRoot.Top;
					break;

				case MenuAlignment.Top:
					
					x = rcRoot.Left;
					y = rcRoot.Top - Height + 1;
					break;
			}

			Location = new Point(x, y);
		}

		protected internal virtual void AdjustAlignment()
		{
			// An explicit alignment in the options skips every screen test.
			if(m_menuOptions.m_Alignment != MenuAlignment.Automatic)
			{
				m_Alignment = m_menuOptions.m_Alignment;
				return;
			}

			if(m_parentCommand == null)
				return;

			Rectangle screenRect = m_menuOptions.m_bAdjustLocation ? s_WorkingArea : SystemInformation.WorkingArea;
			
			Rectangle rcRoot = m_parentCommand.m_State.m_measuredRect;
			rcRoot = m_parentCommand.m_Parent.RectangleToScreen(rcRoot);

			//	is this command on a toolbar
			bool bFromToolbar = (m_parentCommand.m_Parent is NToolbar);

			//	if it is from a toolbar, decide the begining side by alignment
			if(bFromToolbar)
			{
				switch (m_parentCommand.m_Parent.m_layout)
				{
					case CommandLayout.HorizontalSingleRow :
					case CommandLayout.HorizontalWrapping :
						// Horizontal toolbars open downward unless that would pass the screen
						// bottom; then upward if there is more than 1 pixel of room above, and
						// otherwise to the side that fits.
						if(rcRoot.Top + Height + rcRoot.Height > screenRect.Bottom)
						{
							// make it above the toolbar
							if(rcRoot.Top - Height > 1)
								m_Alignment = MenuAlignment.Top;
							else
							{
								if(rcRoot.Left + Width + rcRoot.Width > screenRect.Right)
									m_Alignment = MenuAlignment.Left;
								else
									m_Alignment = MenuAlignment.Right;
							}
						}
						else
							m_Alignment = MenuAlignment.Bottom;
						break;

					case CommandLayout.VerticalMaxWidth :
					case CommandLayout.VerticalSingleColumn :
					case CommandLayout.VerticalWrapping :
						// Vertical toolbars open to the right unless the menu, plus the button's
						// width counted twice, passes the right edge.
						if(rcRoot.Left + Width + rcRoot.Width > screenRect.Right - rcRoot.Width)
							m_Alignment = MenuAlignment.Left;
						else
							m_Alignment = MenuAlignment.Right;
						break;
				}

				return;
			}

			//	not from toolbar - the window is usually one level up
			//	put as close to screen edge as possible
			if(rcRoot.Left + Width > screenRect.Right - rcRoot.Width)
				m_Alignment = MenuAlignment.Left;
			else
				m_Alignment = MenuAlignment.Right;
		}

		/// <summary>
		/// Only the axis along the parent edge is clamped: side menus are pulled up off the bottom,
		/// and top or bottom menus are pulled left off the right edge. Automatic alignment is left
		/// unchanged. Example: a bottom of 1040, a height of 300 and y 900 give y 741.
		/// </summary>
		protected internal virtual void FitWindowInScreen()
		{
			Rectangle rcScreen = m_menuOptions.m_bAdjustLocation ? s_WorkingArea : SystemInformation.WorkingArea;

			Point pt = this.Bounds.Location;

			if(m_winForm != null && !m_bFixedLocation)
				pt = m_winForm.PointToScreen(pt);

			switch(m_Alignment)
			{
				case MenuAlignment.Left:
				case MenuAlignment.Right:
					if(pt.Y + Height > rcScreen.Bottom)
						pt.Y = rcScreen.Bottom - Height + 1;
					break;
				case MenuAlignment.Top:
				case MenuAlignment.Bottom:
					if(pt.X + Width > rcScreen.Right)
						pt.X = rcScreen.Right - Width - 1;
					break;
			}

			Location = pt;
		}

		#endregion

		#region Loop And Scrolling Helpers

		//	ends the modal loop of the top level menu, if it runs one
		internal void ExitMenuLoop()
		{
			// Reaches the root through TopLevelParent; if that root is a context menu this ends
			// its modal loop.
			NCommandParent topParent = TopLevelParent;
			if(topParent is INHookProvider)
				((INHookProvider)topParent).ExitLoop();
		}

		//	creates the scroll buttons at the top and the bottom of the menu
		internal void AddTitleBar()
		{
			if(m_ScrollUp == null)
			{
				// The up button is 22 pixels high at y 2, so its bottom lies at 24; the down
				// button sits 24 pixels above the window bottom. These match the 24-pixel limits
				// used for scrolling.
				m_ScrollUp = new NScrollButton(this, Nevron.UI.Direction.Top);
				m_ScrollUp.Location = new Point(1, 2);
				m_ScrollUp.Height = 22;
				m_ScrollUp.Width = Width - 2;
				this.Controls.Add(m_ScrollUp);
			}
			// On first display the list starts at the top, so only scrolling down is possible.
			m_ScrollUp.SetEnabled(false);

			if(m_ScrollDown == null)
			{
				m_ScrollDown = new NScrollButton(this, Nevron.UI.Direction.Bottom);
				m_ScrollDown.Location = new Point(1, Height - 24);
				m_ScrollDown.Height = 22;
				m_ScrollDown.Width = Width - 2;
				this.Controls.Add(m_ScrollDown);
			}
			m_ScrollDown.SetEnabled(true);
		}

		//	moves the commands vertically and hides those under the scroll buttons
		internal void ScrollCommands(int y)
		{
			int count = m_items.Count;
			bool bHiddenAbove = false;
			bool bHiddenBelow = false;

			for(int i = 0; i < count; i++)
			{
				NCommand comm = m_items[i];
				Rectangle rc = comm.m_State.m_measuredRect;
				Point pt = rc.Location;
				pt.Offset(0, y);
				comm.SetLocation(pt);

				rc = comm.m_State.m_measuredRect;
				// Commands entering the top 24 pixels or the bottom 24 pixels are hidden, and each
				// button is enabled only while commands are hidden on its side.
				if(rc.Y < 24 && comm.m_Properties.m_bVisible)
				{
					comm.SetVisibility(false);
					bHiddenAbove = true;
				}
				else if(rc.Y + rc.Height > Height - 24 && comm.m_Properties.m_bVisible)
				{
					comm.SetVisibility(false);
					bHiddenBelow = true;
				}
				else
					comm.SetVisibility(comm.m_Properties.m_bVisible);
			}

			m_ScrollUp.SetEnabled(bHiddenAbove);
			m_ScrollDown.SetEnabled(bHiddenBelow);
		}

		//	hides the commands that lie outside the scrollable area
		internal void AdjustScrollers()
		{
			// With scroll buttons, 24 pixels at top and bottom are reserved; without them the
			// whole height is usable.
			int top = m_bExtendTitleBar ? 24 : 0;
			int count = m_items.Count;
			int bottom = Height - top;

			for(int i = 0; i < count; i++)
			{
				NCommand comm = m_items[i];
				Rectangle rc = comm.m_State.m_measuredRect;
				if(rc.Y < top || rc.Y + rc.Height > bottom)
					comm.SetVisibility(false);
				else
					comm.SetVisibility(comm.m_Properties.m_bVisible);
			}
		}

		//	moves all commands by the given offset
		internal void OffsetCommands(int x, int y)
		{
			int count = m_items.Count;
			for(int i = 0; i < count; i++)
			{
				NCommand comm = m_items[i];
				Point pt = comm.m_State.m_measuredRect.Location;
				pt.Offset(x, y);
				comm.SetLocation(pt);
			}
		}

		#endregion
	}
}
