using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;

using Nevron.Utility;
using Nevron.UI;
using Nevron.UI.WinForm.Input;

namespace Nevron.UI.WinForm.Controls
{
	//////////////////////////////////////////////////////
	/// <summary>
	/// Represents a class that defines a
	/// simple Nevron toolbar.
	/// </summary>
	////////////////////////////////////////// NToolbar ///////////////////////////////////////////
	[ToolboxItem(true)]
	[ToolboxBitmap(typeof(NToolbar), "Resources.ToolboxBitmaps.NToolbar.bmp")]
	[LicenseProvider(typeof(NLicenseProvider))]
	[Designer(typeof(NToolbarDesigner))]
	public partial class NToolbar : NCommandParent, INHookProvider
	{
		#region Fields
		/// <summary>
		/// Not serialized; the hook is rebuilt by InitDefault each time an instance is created.
		/// </summary>
		[NonSerialized]
		internal NToolbarHook		m_hook;
		/// <summary>
		/// True while a message loop started by EnterLoop is active; EnterLoop checks it so the
		/// loop is entered only once, and ExitLoop clears it.
		/// </summary>
		internal bool				m_bUseMessageHook;
		internal bool				m_bOnResize;
		internal bool				m_bAutoSize;
		/// <summary>
		/// Last size asked for through SetBoundsCore; SetSize clamps the preferred size to it, and
		/// turning AutoSize off restores it.
		/// </summary>
		internal Size				m_BoundsBeforeAutoSize;
		#endregion

		#region Constructors
		/// <summary>
		/// Initializes a new instance of the NToolbar class.
		/// </summary>
		public NToolbar()
		{

		}
		#endregion

		#region Overrides
		/// <summary>
		/// Returns a string that represents the current object.
		/// </summary>
		/// <returns>A string that represents the current object.</returns>
		public override string ToString()
		{
			if (Text.Length == 0)
			{
				return "Nevron Toolbar";
			}
			else
			{
				return Text;
			}
		}
		/// <summary>
		/// Performs additional custom initialization.
		/// </summary>
		protected override void InitDefault()
		{
			base.InitDefault ();

			m_BackgroundType = BackgroundType.SolidColor;

			m_bInvalidateHostsInVisibleOnly	= false;
			m_bOnResize						= false;
			m_bAutoSize						= true;

			m_hook = new NToolbarHook(this);
			m_bUseMessageHook			= false;

			m_CommandStyle				= CommandStyle.Image;
		}
		/// <summary>
		/// Overrides the Control.Dispose method.
		/// </summary>
		/// <param name="disposing">A value indicating whether the
		/// method is called manually by the programmer (true) or 
		/// internally by the Visual Stylist (false).</param>
		protected override void Dispose(bool disposing)
		{
			//////////////////////////////////////////////////////
			if(disposing && m_bUseMessageHook)
			{
				this.ExitLoop();
			}
			//////////////////////////////////////////////////////
			base.Dispose (disposing);
		}
		/// <summary>
		/// Informs Windows Forms which size and position the 
		/// NToolbar should be restricted to.
		/// </summary>
		/// <param name="x">The new x-coordinate of the Control</param>
		/// <param name="y">The new y-coordinate of the Control</param>
		/// <param name="width">The new width of the Control</param>
		/// <param name="height">The new height of the Control</param>
		/// <param name="specified">A BoundsSpecified value indicating 
		/// which bounds of the Control are changing.</param>
		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			// Every bounds change is recorded here, including the ones SetSize makes through Size,
			// so the clamp in SetSize never grows the toolbar past the last size it was given.
			m_BoundsBeforeAutoSize = new Size(width, height);
			//////////////////////////////////////////////////////
			base.SetBoundsCore (x, y, width, height, specified);
		}
		/// <summary>
		/// Raises the Control.Resize event.
		/// </summary>
		/// <param name="e">An EventArgs that contains the event data.</param>
		protected override void OnResize(EventArgs e)
		{
			base.OnResize (e);
			//////////////////////////////////////////////////////
			this.UpdateAfterResize ();
		}
		/// <summary>
		/// Gets the arrow rect of the specified command.
		/// </summary>
		/// <param name="comm">A command in the current NToolbar object.</param>
		/// <returns>The arrow rectangle.</returns>
		protected internal override Rectangle GetArrowRect(NCommand comm)
		{
			Rectangle rect = comm.m_State.m_CommandBounds;
			//////////////////////////////////////////////////////
			// Calculate region.
			int width	= m_iArrowWidth;
			// The arrow occupies the rightmost m_iArrowWidth pixels of the command, over its full
			// height.
			int left	= rect.Right - width;
			int top		= rect.Top;
			//////////////////////////////////////////////////////
			// Return calculated arrow region.
			return new Rectangle(left, top, width, rect.Height);
		}
		/// <summary>
		/// Handles the "MeasureCommand" event.
		/// </summary>
		/// <param name="args">A MeasureCommandEventArgs that contains the event data.</param>
		protected internal override void MeasureCommand(MeasureCommandEventArgs args)
		{
			Size szMin	= m_CommandMinSize;
			Size szMax	= m_CommandMaxSize;

			//////////////////////////////////////////////////////
			// Calculate min and max size.
			szMin.Width	= System.Math.Max(szMin.Width, szMax.Width + 4);
			// The minimum is at least the image size plus 4, for example a 16x16 image gives a
			// minimum of at least 20x20.
			szMin.Height = System.Math.Max(szMin.Height, szMax.Height + 4);

			//////////////////////////////////////////////////////
			// Preapre for text and image measurement.
			NCommand comm		= args.m_Command;
			NControlHostCommand controlHost;

			//////////////////////////////////////////////////////
			// Check for control host first.
			if(comm is NControlHostCommand)
			{
				controlHost = comm as NControlHostCommand;

				if(controlHost.m_Control == null)
				{
					// A host with no control still takes a minimum-size slot so that the layout
					// keeps a place for it.
					args.m_Size = new Size(szMin.Width, szMin.Height);
				}
				else
				{
					args.m_Size = new Size(controlHost.m_iControlWidth, controlHost.m_iControlHeight);
					// The hosted control is resized to match the measured slot, so its width and
					// height always come from the host command's settings.
					controlHost.m_Control.Size = args.m_Size;
				}

				return;
			}
			//////////////////////////////////////////////////////
			// Measure text size.
			args.m_TextSize	= Size.Round(args.m_Graphics.MeasureString(
				comm.m_Properties.m_sText, 
				this.Font,
				10000,
				NUIRenderer.DefaultStringFormat));

			//////////////////////////////////////////////////////
			// Local variables.
			int width		= 0;
			int height		= 0;
			bool bHasImage	= (comm.GetImage() != null);
			Size szText		= args.m_TextSize;

			//////////////////////////////////////////////////////
			// Calculate size depending on the current command style.
			switch(comm.m_State.m_CurrStyle)
			{
				case CommandStyle.Image:
					width = szMin.Width;
					break;
				case CommandStyle.Text:
					// The 8 pixels are padding around the text; a 40-pixel text with a 22-pixel
					// minimum gives 48.
					width = System.Math.Max(szText.Width + 8, szMin.Width);
					break;
				case CommandStyle.ImageAndText:
					// An empty text adds no padding, so an image-only command in this style is
					// sized from the image alone.
					if(szText.Width > 0)
					{
						width = szText.Width + 8;
					}
					if(bHasImage)
					{
						// For example, text 30 wide plus a 16-pixel image gives 30 + 8 + 16 = 54
						// before the minimum is applied.
						width += szMax.Width;
					}
					width = System.Math.Max(width, szMin.Width);
					break;
			}

			//////////////////////////////////////////////////////
			// Calculate size depending on the current command layout.
			bool bHasArrow = comm.HasMenu();

			switch(m_CommandLayout)
			{
				case CommandLayout.HorizontalSingleRow:
				case CommandLayout.HorizontalWrapping:
				case CommandLayout.VerticalMaxWidth:
					height	= System.Math.Max(szMin.Height, szText.Height);
					if(bHasArrow)
					{
						width += m_iArrowWidth;
					}
					break;
				case CommandLayout.VerticalSingleColumn:
				case CommandLayout.VerticalWrapping:
					// In vertical layouts the text runs sideways, so the horizontal extent becomes
					// the height and the width comes from the text height.
					height	= width;
					width	= System.Math.Max(szMin.Width, szText.Height);
					if(bHasArrow)
					{
						width += m_iArrowWidth;
					}
					break;
			}

			//////////////////////////////////////////////////////
			// Add 1 pixel in every direction.
			width	+= 2;
			// For example, an Image-style command with a 22x22 minimum and no arrow measures
			// 24x24.
			height	+= 2;

			//////////////////////////////////////////////////////
			// Done.
			args.m_Size = new Size(width, height);
		}
		/// <summary>
		/// Creates a Nevron toolbar.
		/// </summary>
		/// <returns>A Nevron toolbar.</returns>
		protected override NCommandRenderer CreateRendererCore()
		{
			return new NToolbarRenderer(this);
		}
		/// <summary>
		/// Creates and initializes the StateArray.
		/// </summary>
		internal override void CreateStateArray()
		{
			m_MouseTool = new CommandParentBehavior(this);
		}
		/// <summary>
		/// Determines whether the current NToolbar can have pendant.
		/// </summary>
		/// <returns>True by default.</returns>
		protected virtual bool CanHavePendant()
		{
			return true;
		}
		/// <summary>
		/// Gets the miminum size of this NToolbar object.
		/// </summary>
		/// <returns>A minimum size of the current NToolbar object in the current docking layout.</returns>
		protected internal override Size GetMinSize()
		{
			//////////////////////////////////////////////////////
			// Prepare for calculations.
			Size szBase = this.m_CommandMinSize;

			//////////////////////////////////////////////////////
			// Calculate min size depending on the current docking.
			if(m_bPendant)
			{
				szBase.Height += m_iCaptionHeight;
				// A pendant toolbar needs room for a caption: the caption height is added and the
				// width becomes two caption heights plus 2.
				szBase.Width	= 2 * m_iCaptionHeight + 2;
			}

			return szBase;
		}
		/// <summary>
		/// Called when the size of the current toolbar should be set.
		/// </summary>
		protected internal override void SetSize()
		{
			//////////////////////////////////////////////////////
			// Should the toolbar be resized?
			if(!ShouldUpdateOnResize())
				return;

			// GAP is padding on the side across the rows; BORDER, used below, is padding along the
			// rows plus the gripper when one is drawn.
			int GAP = 6;

			//////////////////////////////////////////////////////
			// Get preffered size.
			Size szSize = m_Layout.GetPrefferedSize();

			//////////////////////////////////////////////////////
			// Take border into account in every case.
			szSize.Width = System.Math.Min(m_BoundsBeforeAutoSize.Width, szSize.Width);
			// The preferred size is clamped to the last requested bounds before any padding is
			// added.
			szSize.Height = System.Math.Min(m_BoundsBeforeAutoSize.Height, szSize.Height);
			int BORDER = 4;

			//////////////////////////////////////////////////////
			// Take gripper into account.
			if(m_bDrawGripper)
			{
				BORDER += m_iGripperSize;
			}

			//////////////////////////////////////////////////////
			// Set size depending on current layout.
			switch(m_CommandLayout)
			{
				case CommandLayout.HorizontalSingleRow:
					// Single-row and single-column layouts are left unsized when AutoSize is off;
					// the wrapping layouts still set their cross size.
					if(!m_bAutoSize)
						return;
					szSize.Width  += BORDER;
					szSize.Height += GAP;
					break;
				case CommandLayout.HorizontalWrapping:
					szSize.Height += GAP;
					if(m_bAutoSize)
					{
						szSize.Width  += BORDER;
					}
					else
					{
						// Without AutoSize the wrapping width stays at the user's width, and only
						// the height follows the rows.
						szSize.Width = m_BoundsBeforeAutoSize.Width;
					}
					break;
				case CommandLayout.VerticalSingleColumn:
					if(!m_bAutoSize)
						return;
					szSize.Width  += GAP;
					szSize.Height += BORDER;
					break;
				case CommandLayout.VerticalWrapping:
					szSize.Width  += GAP;
					if(m_bAutoSize)
					{
						szSize.Height += GAP;
						if(m_bDrawGripper)
							szSize.Height += m_iGripperSize;
					}
					else
					{
						szSize.Height = m_BoundsBeforeAutoSize.Height;
					}
					break;
				case CommandLayout.VerticalMaxWidth:
					if(!m_bAutoSize)
						return;
					szSize.Width  += GAP;
					szSize.Height += GAP;
					if(m_bDrawGripper)
						szSize.Height += m_iGripperSize;
					break;
			}

			// Setting Size goes back through SetBoundsCore and so updates m_BoundsBeforeAutoSize.
			this.Size = szSize;
		}
		/// <summary>
		/// Handles the NCommandParent.SetDropped event.
		/// </summary>
		/// <param name="comm">A command in the current NToolbar object.</param>
		protected override void SetDropped(NCommand comm)
		{
			//////////////////////////////////////////////////////
			// Prepare for menu position calculation.
			bool bAdjust = !NCommandBarsManager.m_bUse2007Style;

			//////////////////////////////////////////////////////
			// Clear previous dropped state.
			NCommand commLastDropped = m_arrCommands[CommandState.DroppedDown];

			if(commLastDropped != null)
			{
				// When switching from one open menu to another, the menu is shown without
				// adjustment and no new loop is entered, because a loop is already running.
				bAdjust						= false;
				commLastDropped.m_State.m_State	= CommandState.Default;
				commLastDropped.CloseMenu();
				m_MouseTool.m_DropDownShown = false;

				this.Invalidate(commLastDropped.m_State.m_CommandBounds, true);
			}

			//////////////////////////////////////////////////////
			// Set new dropped state.
			comm.m_State.m_State = CommandState.DroppedDown;
			this.Invalidate(comm.m_State.m_CommandBounds, true);
			// Repainting here makes the pressed look show before ShowMenu and the message loop,
			// which may block.
			this.Update();

			//////////////////////////////////////////////////////
			// Store the current visble area.
			if(bAdjust)
			{
				// Working area of the screen holding the toolbar, stored before the menu is shown
				// and positioned.
				NMenuWindow.m_CurrentScreenSize = Screen.GetWorkingArea(this);
			}

			//////////////////////////////////////////////////////
			comm.ShowMenu(bAdjust);

			//////////////////////////////////////////////////////
			// Create a message loop.
			if(bAdjust)
			{
				EnterLoop();
			}
		}
		/// <summary>
		/// Handles the NCommandParent.ClearDropped event.
		/// </summary>
		/// <param name="comm">A command in the current NToolbar object.</param>
		protected internal override void ClearDropped(NCommand comm)
		{
			//////////////////////////////////////////////////////
			base.ClearDropped (comm);

			//////////////////////////////////////////////////////
			// Break the message loop.
			if(this.m_bUseMessageHook && !this.m_bIgnoreHovered)
			{
				// While m_bIgnoreHovered is set, clearing the drop leaves the loop running.
				ExitLoop();
			}
		}
		/// <summary>
		/// Raises the Control.MouseDown event.
		/// </summary>
		/// <param name="e">A MouseEventArgs that contains the event data.</param>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			//////////////////////////////////////////////////////
			// Check if the mouse can be responded.
			if (!m_MouseTool.CanProcessMouse())
				return;

			//////////////////////////////////////////////////////
			// Local variables.
			Point pt	= new Point(e.X,e.Y);

			//////////////////////////////////////////////////////
			// Check for pre popup menu.
			if(m_bDrawGripper && m_Renderer.GetGripperRect().Contains(pt))
			{
				// The dock info may take the press itself, for example for a pending drag, and
				// then nothing else is done.
				bool pending = m_dockInfo.OnMouseDown(e);

				//////////////////////////////////////////////////////
				if(pending)
					return;

				if(this.DesignMode)
					m_dockInfo.AttachToParentAndControl(this);

				BeginMove(pt);

				base.OnMouseDown (e);
				return;
			}

			//////////////////////////////////////////////////////
			// Make sure the pressed mouse button is left only.
			if(e.Button != MouseButtons.Left)
			{
				// Any button other than the left one closes an open menu loop before the default
				// handling.
				ExitLoop();
				base.OnMouseDown (e);
				return;
			}

			//////////////////////////////////////////////////////
			//Try to get the dropped command.
			NCommand dropped = m_MouseTool.OnMouseDown(e);

			if(dropped != null)
			{
				// A press that has just dropped a command down keeps the loop running and skips
				// the base handler.
				if(dropped.m_State.m_State == CommandState.DroppedDown)
					 return;
				 
				ExitLoop();
				base.OnMouseDown(e);
				return;
			}

			//////////////////////////////////////////////////////
			// Exit the message loop.
			if(this.m_bUseMessageHook)
			{
				this.ExitLoop();
			}

			//////////////////////////////////////////////////////
			// Call the base implementation to be able to move
			// the toolbar.
			BeginMove(pt);

			//////////////////////////////////////////////////////
			base.OnMouseDown (e);
		}
		/// <summary>
		/// Processes a command key.
		/// </summary>
		/// <param name="charCode">The character for key of command.</param>
		/// <returns>A value indicating whether the command key is processed.</returns>
		protected override bool ProcessMnemonic(char charCode)
		{
			// Only Alt alone matches; Alt with Shift or Ctrl is not treated as a mnemonic.
			if (ModifierKeys != Keys.Alt)
				return false;

			foreach(NCommand comm in m_arrCommands)
			{
				// Image-only commands show no text, so their mnemonics are never matched.
				if(comm.m_State.Visible && comm.m_Properties.m_bEnabled && comm.m_State.m_CurrStyle != CommandStyle.Image)
				{
					if (Control.IsMnemonic(charCode, comm.m_Properties.m_sText))
					{
						if(comm.CanShowMenu(Point.Empty, false))
						{
							SetCommandState(comm, CommandState.DroppedDown);
						}
						else
						{
							comm.PerformClick();
						}
						
						// Only the first matching command is handled, in collection order.
						return true;
					}
				}
			}

			return false;
		}
		/// <summary>
		/// Thrown after a command has been clicked.
		/// </summary>
		/// <param name="args">A CommandEventArgs that contains the event data.</param>
		protected internal override void OnCommandClick(CommandEventArgs args)
		{
			// Clicks that arrive while disposing are dropped, so nothing runs against a control
			// being torn down.
			if(this.m_bIsDisposing)
				return;

			if(args.m_Command.m_Properties.m_bBreakMessageHook)
			{
				ExitLoop();
			}

			base.OnCommandClick (args);
		}
		/// <summary>
		/// Get the value that indicates whether the background type should be serialized.
		/// </summary>
		/// <returns>True if background type is not default.</returns>
		[NObfuscatorVisibleAttribute(false)]
		protected override bool ShouldSerializeBackgroundType()
		{
			return !(m_BackgroundType == BackgroundType.SolidColor);
		}
		#endregion

		#region INHookProvider Members
		/// <summary>
		/// Gets the hook.
		/// </summary>
		[Browsable(false)] 
		public INHook Hook
		{
			get
			{
				return m_hook;
			}
		}
		#endregion

		#region Message Loop
		/// <summary>
		/// Enters a message loop.
		/// </summary>
		public void EnterLoop()
		{
			// With the 2007 style no loop is used; ExitLoop then unhooks the context instead.
			if(NCommandBarsManager.m_bUse2007Style)
				return;
			//////////////////////////////////////////////////////
			// The loop may be entered only once.
			if(m_bUseMessageHook)
				return;

			//////////////////////////////////////////////////////
			// Hook the message loop.
			m_bUseMessageHook				= true;
			// Hover changes are ignored while the loop runs; ClearDropped checks this flag so it
			// does not leave the loop too early.
			m_bIgnoreHovered		= true;

			// Hook the message loop depending on design mode.
			if(this.DesignMode)
			{
				//////////////////////////////////////////////////////
				// Hook for mouse events.
				m_hook.MouseHook();
				// In design mode only the hooks are installed and the message loop is not started.
				m_hook.WndProcHook();
				return;
			}
			else
			{
				//////////////////////////////////////////////////////
				// Hook for application messages.
				m_hook.WndProcHook();
			}

			//////////////////////////////////////////////////////
			// Begin the message loop using the generic message hook.
			m_hook.BeginMessageLoop();
		}
		/// <summary>
		/// Exits a message loop if one is existing.
		/// </summary>
		public void ExitLoop()
		{
			// Calls made during disposal are ignored; Dispose therefore calls this only when
			// disposing is true.
			if(this.m_bIsDisposing)
				return;

			if(!m_bUseMessageHook)
				return;
			
			if(m_hookedContext != null && NCommandBarsManager.m_bUse2007Style)
			{
				m_dockInfo.UnhookContext();
			}
			else
			{
				//////////////////////////////////////////////////////
				// Clear any dropped state.
				NCommand dropped = m_arrCommands[CommandState.DroppedDown];

				if(dropped != null)
				{
					// ClearDropped can call ExitLoop again; with m_bIgnoreHovered still true at
					// this point it does not.
					ClearDropped(dropped);
				}
			
				//////////////////////////////////////////////////////
				// Clear any hovered state.
				NCommand hovered = m_arrCommands[CommandState.Hovered];

				if(hovered != null)
				{
					ClearHovered(hovered);
				}
			}
			// The flags are reset before EndMessageLoop, so any code that runs as the loop unwinds
			// sees the loop as ended.
			m_bUseMessageHook = false;
			m_bIgnoreHovered = false;

			//////////////////////////////////////////////////////
			// Unhook the loop.
			m_hook.EndMessageLoop();
		}
		/// <summary>
		/// Gets a value indicating wheter a message loop has been entered.
		/// </summary>
		[Browsable(false)] 
		public bool LoopEntered
		{
			get
			{
				return m_bUseMessageHook;
			}
		}
		#endregion

		#region Virtual Functions
		/// <summary>
		/// Begins move of the toolbar.
		/// </summary>
		/// <param name="pt">Point where move begins.</param>
		protected internal virtual void BeginMove(Point pt)
		{

		}
		/// <summary>
		/// Gets the preffered size of the toolbar when it has the specified size.
		/// </summary>
		/// <param name="newSize">The size that the toolbar will have.</param>
		/// <returns>The resulting preffered size.</returns>
		protected internal virtual Size GetPrefferedSize(Size newSize)
		{
			// Ask the layout engine for the preffered size.
			m_arrCommands.GetCommands(CommandFilter.Arrangeable, false);

			CommandLayout layout = m_CommandLayout;

			switch (layout)
			{
				case CommandLayout.HorizontalWrapping:
					// Wrapping layouts are arranged against the proposed extent first, so that the
					// preferred size reflects the resulting rows.
					m_Layout.ArrangeHorizontalWrapping(newSize.Width);
					break;
				case CommandLayout.VerticalWrapping:
					m_Layout.ArrangeVerticalWrapping(newSize.Height);
					break;
				default:
					break;
			}
			
			Size szSize = m_Layout.GetPrefferedSize();
	
			switch(layout)
			{
				case CommandLayout.HorizontalWrapping:
					int GRIPPER_HEIGHT = m_bDrawGripper ? m_iGripperSize : 2;
					szSize.Width	+= 2 + GRIPPER_HEIGHT;
					// The result is never narrower than the proposed width; the extra 2 plus
					// gripper (or 2) is the leading edge, and 5 is added across the rows.
					szSize.Width	= Math.Max(szSize.Width, newSize.Width);
					szSize.Height	+= 5;
					break;

				case CommandLayout.VerticalWrapping:
					int GRIPPER_WIDTH = m_bDrawGripper ? m_iGripperSize : 2;
					szSize.Height	+= GRIPPER_WIDTH + 2;
					szSize.Height	= Math.Max(szSize.Height, newSize.Height);
					szSize.Width	+= 5;
					break;
				default:
					break;
			}

			return szSize;
		}
		/// <summary>
		/// Should the size of the toolbar be adjusted when it is resized.
		/// </summary>
		/// <returns>true if the size should be udpated, false otherwise.</returns>
		protected internal virtual bool ShouldUpdateOnResize()
		{
			// Any active suspension blocks the update.
			if(m_iSuspendCounter != 0)
				return false;

			if(m_bOnResize)
				return true;
			else if(m_bAutoSize)
				return true;
			return false;
		}
		/// <summary>
		/// Called after the toolbar has been resized.
		/// </summary>
		protected internal virtual void UpdateAfterResize()
		{
			if (!ShouldUpdateOnResize())
			{
				m_Layout.Arrange();
				return;
			}

			CommandLayout layout = m_CommandLayout;

			if (layout == CommandLayout.HorizontalWrapping || layout == CommandLayout.VerticalWrapping)
			{
				// Wrapping layouts are arranged first because their size depends on the rows
				// produced; the other layouts are sized first and then arranged in the new bounds.
				m_Layout.Arrange();
				SetSize();
			}
			else
			{
				SetSize();
				m_Layout.Arrange();
			}
		}
		#endregion

		#region Internal Methods
		/// <summary>
		/// Chooses the layout for the current docking: wrapping or single row when horizontal, and
		/// max width or wrapping when vertical, depending on m_bOnResize.
		/// </summary>
		internal void CheckPendant()
		{
			CommandLayout newLayout = CommandLayout.HorizontalSingleRow;

			switch (Dock)
			{
				case DockStyle.None:
				case DockStyle.Top:
				case DockStyle.Bottom:
					newLayout = this.m_bOnResize ? CommandLayout.HorizontalWrapping : CommandLayout.HorizontalSingleRow;
					break;
				case DockStyle.Left:
				case DockStyle.Right:
					newLayout = this.m_bOnResize ? CommandLayout.VerticalMaxWidth : CommandLayout.VerticalWrapping;
					break;
				default:
					break;
			}

            this.SetLayout(newLayout, true);
		}
		#endregion

		#region Override Properties
		/// <summary>
		/// Returns the host form of the current NCommandParent.
		/// </summary>
		public override NCommandParent TopLevelParent
		{
			get
			{
				return this;
			}
		}
		/// <summary>
		/// Gets or sets a value indicating whether the control resizes to fit its contents.
		/// </summary>
		[Category("Nevron.Toolbar")]
		[Description("Gets or sets a value whether the NToolbar will perform autosizing.")]
		[DefaultValue(true)]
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
				if (value)
				{
					SetSize();
				}
				else
				{
					// Turning AutoSize off restores the last requested size.
					this.Size = m_BoundsBeforeAutoSize;
				}
			}
		}
		#endregion
		#region Properties
		/// <summary>
		/// Gets or sets the height of toolbar's caption.
		/// </summary>
		[Category("Nevron.CommandParent")]
		[Description("Gets or sets the height of the caption.")]
		public virtual int CaptionHeight
		{
			get
			{
				return m_iCaptionHeight;
			}
			set
			{
				if (m_iCaptionHeight == value)
					return;
				// Allowed range is from the system tool-window caption height up to 50 pixels; any
				// other value throws ArgumentException.
				if (value < SystemInformation.ToolWindowCaptionHeight)
					throw new ArgumentException("Caption height may not be smaller than the sytem tool window caption height!");
				if (value > 50)
					throw new ArgumentException("Caption height may not be higher than 50 pixels!");

				m_iCaptionHeight = value;
				if (m_bPendant)
				{
					UpdateCommands(true, true);
				}
			}
		}
		[NObfuscatorVisibleAttribute(false)]
        private bool ShouldSerializeCaptionHeight()
        {
			// Serialized only when it differs from the system tool-window caption height.
			return !(m_iCaptionHeight == SystemInformation.ToolWindowCaptionHeight);
        }
		/// <summary>
		/// Gets or sets a value indicating if the client area of the NCommandParent is 
		/// plain (when the parent is horizontal) or wrapping when the parent is horizontal or 
		/// vertical (when the parent is vertical)
		/// </summary>
		[DefaultValue(true)]
		[Description("Gets or sets a value whether the NCommandParent will display a gripper.")]
		[Category("Nevron.CommandParent")]
		public virtual bool HasGripper
		{
			get
			{
				return this.m_bDrawGripper;
			}

			set
			{
				if (this.m_bDrawGripper == value)
					return;

				this.m_bDrawGripper = value;
				this.UpdateCommands(true, true);
			}
		}
		#endregion
	}
}
