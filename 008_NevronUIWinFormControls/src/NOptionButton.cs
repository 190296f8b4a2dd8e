using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using Nevron.UI.WinForm.Docking;
using Nevron.UI.WinForm.Input;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region NOptionButton
	/// <summary>
	/// A specialized button for visualiting named properties as well as drop-down menu options.
	/// </summary>
	[ToolboxBitmap(typeof(NOptionButton), "Resources.ToolboxBitmaps.NOptionButton.bmp")]	
	[Designer(typeof(ControlDesignerBase))]
	[LicenseProvider(typeof(DecoratorLicenseProvider))]	
	public class NOptionButton : NButton
	{
		#region Construction

		/// <summary>
		/// Constructor
		/// </summary>
		public NOptionButton()
		{
			// The base constructor has already run, including the CreateButtonInfo override.
			// During that call these fields were still 0 and false.
			m_iArrowWidth = 14;
			m_Mode = OptionButtonMode.DropDown;
			m_bArrowClickOptions = true;
			m_bShowArrow = true;
		}
		/// <summary>
		/// Static constructor
		/// </summary>
		static NOptionButton()
		{
			// Each event uses a unique object instance as its key in the Events list.
			ARROW_CLICK = new object();
			COMMAND_CLICK = new object();
			CLOSE_DROP_DOWN = new object();
		}
		/// <summary>
		/// Called by the Dispose method which frees all resources.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if(disposing)
			{
				if(m_ContextMenu != null)
					m_ContextMenu.Dispose();
			}

			base.Dispose(disposing);
		}

		#endregion

		#region Overrides

		/// <summary>
		/// The event is triggered to paint the control.
		/// </summary>
		/// <param name="e">The event data.</param>
		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);

			if(m_bShowArrow)
				DrawArrow(e.Graphics);
		}
		/// <summary>
		/// Raises the Click event.
		/// </summary>
		/// <param name="e">The event data.</param>
		protected override void OnClick(System.EventArgs e)
		{
			// set flag
			m_Info.m_bIsChecked = false;
			
			// A click is judged by the current cursor position, including clicks triggered from
			// the keyboard. When the arrow is hidden, ArrowRect is empty and never contains the
			// point.
			Rectangle rect = ArrowRect;
			Point pt = PointToClient(MousePosition);
			bool bInArrowRect = rect.Contains(pt);
			if(bInArrowRect)
				OnArrowClick();
			
			// Click is raised only when the arrow is shown, arrow-only options are on, and the
			// click lands outside the arrow. Every other click opens the options instead. For
			// example, with ShowArrow false every click shows the options and Click is never
			// raised.
			if(m_bShowArrow && m_bArrowClickOptions && !bInArrowRect)
				base.OnClick(e);
			else
				ShowOptions();
		}
		/// <summary>
		/// Override this method to provide special button info.
		/// </summary>
		/// <returns>Instance of NButtonBaseInfo</returns>
		/// <remarks>
		/// Instances of derivatives classes of NButtonBaseInfo should be returned.
		/// </remarks>
		protected override NButtonBaseInfo CreateButtonInfo()
		{
			return new NOptionButtonInfo(this);
		}
		/// <summary>
		/// Called when the mouse leaves the control.
		/// </summary>
		/// <param name="e">The event data.</param>
		protected override void OnMouseLeave(EventArgs e)
		{
			// break if the drop down is available
			if(m_bDroppedDown)
				return;

			base.OnMouseLeave (e);
		}
		/// <summary>
		/// Called when the mouse goes up over the control.
		/// </summary>
		/// <param name="e">The related event data.</param>
		protected override void OnMouseUp(MouseEventArgs e)
		{
			// break if the drop down is available
			if(m_bDroppedDown)
				return;

			base.OnMouseUp (e);
		}

		/// <summary>
		/// Updates the state of this object to the state of the passed object.
		/// </summary>
		/// <param name="from">An object to update from.</param>
		/// <remarks>The type of <b>from</b> and this object must be equal.</remarks>
		/// <exception cref="System.ArgumentException">
		/// This exception is thrown when the <b>from</b> object is null or is an invalid type, e.g. its type doesn't match.
		/// </exception>
		public override void UpdateFrom(object from)
		{
			base.UpdateFrom(from);
			// The base check accepts any NButton, but this cast requires an NOptionButton.
			NOptionButton opt = (NOptionButton) from;		
			
			// no commands found -> break
			if(opt.m_ContextMenu == null)
				return;

			// clean collection
			for(int i = Commands.Count - 1; i >= 0; i--)
				Commands[i].Dispose();
			// The old commands have already been disposed. Clones are then added, so the two
			// buttons never share NCommand instances. If the source has no menu, this button's
			// commands are left as they are.
			Commands.Clear();

			// update commands
			foreach(NCommand cmd in opt.Commands)
				Commands.Add(cmd.Clone() as NCommand);
		}
		#endregion
			
		#region Public Events

		/// <summary>
		/// Occurs when the user clicks the ArrowRect of the NOptionButton.
		/// </summary>
		[Category("Nevron.OptionButton")]
		[Description("Occurs when the user clicks the ArrowRect of the NOptionButton.")]
		public event EventHandler ArrowClick
		{
			add
			{
				Events.AddHandler(ARROW_CLICK, value);
			}
			remove
			{
				Events.RemoveHandler(ARROW_CLICK, value);
			}
		}
		/// <summary>
		/// Occurs when the user clicks a command from the Commands collection of the NOptionButton.
		/// This event is available only for OptionButtonMode.DropDown.
		/// </summary>
		[Category("Nevron.OptionButton")]
		[Description("Occurs when the user clicks a command from the Commands collection of the NOptionButton. "
			+ "This event is available only for OptionButtonMode.DropDown.")]
		public event CommandEventHandler CommandClick
		{
			add
			{
				Events.AddHandler(COMMAND_CLICK, value);
			}
			remove
			{
				Events.RemoveHandler(COMMAND_CLICK, value);
			}
		}
		/// <summary>
		/// Fired when the NOptionButton closes its drop-down part(available only for OptionButtonMode.DropDown.
		/// </summary>
		[Category("Nevron.OptionButton")]
		[Description("Fired when the NOptionButton closes its drop-down part(available only for OptionButtonMode.DropDown.")]
		public event EventHandler CloseDropDown
		{
			add
			{
				Events.AddHandler(CLOSE_DROP_DOWN, value);
			}
			remove
			{
				Events.RemoveHandler(CLOSE_DROP_DOWN, value);
			}
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Shows options based on Mode.
		/// </summary>
		public virtual void ShowOptions()
		{
			switch(m_Mode)
			{
					// modal
				case OptionButtonMode.Modal:
					// ShowModal is empty in this class, so Modal mode does nothing until a
					// subclass supplies the dialog.
					ShowModal();
					break;

					// menu
				case OptionButtonMode.DropDown:
					if(m_bDroppedDown)
						return;

					// set the action
					m_Info.m_bIsChecked = true;
					// The pressed and checked look is set before DropDown, which holds it until
					// the menu closes.
					m_Info.SetState(InteractiveState.Pressed);

					// show contextmenu
					DropDown();
					break;
			}
		}
		/// <summary>
		/// Hides options.
		/// </summary>
		public virtual void HideOptions()
		{
			// break if not dropped down
			if(!m_bDroppedDown)
				return;
			
			// The menu's loop is ended and the flag is cleared here, as well as after Show returns
			// in DropDown.
			m_ContextMenu.ExitLoop();
			m_bDroppedDown = false;
			
			// set the anti-action
			m_Info.m_bIsChecked = false;
			m_Info.SetState(InteractiveState.Hovered);

			// fire event
			OnCloseDropDown();
		}
		#endregion

		#region Protected Internal Methods
		/// <summary>
		/// Gets the arrow rectangle.
		/// </summary>
		protected internal virtual Rectangle GetArrowRect()
		{
			Rectangle rectClient = ClientRectangle;
			// The arrow part sits 2 px from the right edge with 5 px insets at the top and bottom.
			// For example, a 100×30 client area with width 14 gives X=84, Y=5, 14×20.
			Rectangle rect = new Rectangle(rectClient.Width - m_iArrowWidth - 2, 5, m_iArrowWidth, Height - 10);

			return rect;
		}
		/// <summary>
		/// Raises the ArrowClick event.
		/// </summary>
		protected internal virtual void OnArrowClick()
		{
			// Events returns null when there are no subscribers.
			EventHandler handler = Events[ARROW_CLICK] as EventHandler;
			if(handler != null)
				handler(this, EventArgs.Empty);
		}
		/// <summary>
		/// Raises the CloseDropDown event.
		/// </summary>
		protected internal virtual void OnCloseDropDown()
		{
			EventHandler handler = Events[CLOSE_DROP_DOWN] as EventHandler;
			if(handler != null)
				handler(this, EventArgs.Empty);
		}
		/// <summary>
		/// Raises the CommandClick event.
		/// </summary>
		protected internal virtual void OnCommandClick(CommandEventArgs e)
		{
			CommandEventHandler handler = Events[COMMAND_CLICK] as CommandEventHandler;
			if(handler != null)
				handler(this, e);
		}
		/// <summary>
		/// Draws the arrow.
		/// </summary>
		/// <param name="g">The Graphics.</param>
		protected internal virtual void DrawArrow(Graphics g)
		{
			Rectangle rectClient = ClientRectangle;
			// The clip keeps the arrow and separator inside the client area.
			g.SetClip(rectClient);
			Rectangle rect = GetArrowRect();

			// In the WindowsDefault scheme, a pressed arrow shifts by 1,1 so it follows the sunken
			// face.
			bool bOffset = 
				(m_Renderer.m_Palette.m_Scheme == ColorScheme.WindowsDefault) &&
				(m_Info.m_State == InteractiveState.Pressed);
			if(bOffset)
				rect.Offset(1, 1);

			// fill arrow rect

			m_Renderer.m_Pen.Color = m_Renderer.m_Palette.m_ColorTable.m_Border.Dark;			
			g.DrawLine(m_Renderer.m_Pen, rect.Left - 3, rect.Top, rect.Left - 3, rect.Bottom - 1);

			m_Renderer.m_Pen.Color = m_Renderer.m_Palette.m_ColorTable.m_HighlightLight.LightLight;			
			g.DrawLine(m_Renderer.m_Pen, rect.Left - 2, rect.Top + 1, rect.Left - 2, rect.Bottom);


			// set brush color
			switch(m_Info.m_State)
			{
				case InteractiveState.Default:
					m_Renderer.m_Brush.Color = Enabled ? 
						m_Renderer.m_Palette.m_ColorTable.m_ControlText.Color :
						m_Renderer.m_Palette.m_ColorTable.m_ControlText.GetGrayed(-100);
					break;
				case InteractiveState.Hovered:
				case InteractiveState.Pressed:
					m_Renderer.m_Brush.Color = m_Renderer.m_Palette.m_ColorTable.m_HighlightText.Color;
					// Office2003 uses ControlText instead of HighlightText for the hovered and
					// pressed arrow.
					if(m_Renderer.m_Palette.m_Scheme == ColorScheme.Office2003)
						m_Renderer.m_Brush.Color = m_Renderer.m_Palette.m_ColorTable.m_ControlText.Color;
					break;
			}
			
			const int iArrowWidth = 6;
			const int iArrowHeight = 3;
			switch(m_Mode)
			{
				case OptionButtonMode.DropDown:
					// This centers a 6×3 glyph and shifts it 1 px left. For example, rect
					// 84,5,14×20 gives 87,13,6×3.
					rect = new Rectangle(rect.Left + (rect.Width - iArrowWidth) / 2 - 1, rect.Top + (rect.Height - iArrowHeight) / 2, iArrowWidth, iArrowHeight);
					NUIRenderer.DrawArrow(g, rect, Direction.Bottom, m_Renderer.m_Brush.Color, true);
					break;
				case OptionButtonMode.Modal:
					// Modal mode draws dots instead of an arrow.
					g.DrawString("...", Font, m_Renderer.m_Brush, rect, m_Renderer.m_Format);
					break;
			}		
		}
		/// <summary>
		/// Checks if we can drop down the menu.
		/// </summary>
		/// <returns>True, if menu displaying is available, else -false.</returns>
		protected internal virtual bool CanDropDown()
		{
			// Until Commands has been read, there is no menu, and nothing drops down.
			if(m_ContextMenu == null || m_bDroppedDown)
				return false;
			return true;
		}
		/// <summary>
		/// Shows the drop-down menu.
		/// </summary>
		protected internal virtual void DropDown()
		{
			if(!CanDropDown())
				return;

			// ensure that the handle is added
			if(!m_ContextMenu.MessageFilter.m_aDestinationHandles.Contains(Handle))
				m_ContextMenu.MessageFilter.m_aDestinationHandles.Add(Handle);

			// release capture
			Capture = false;

			// set location
			Point pt = Parent.PointToScreen(Location);
			// The menu opens 1 px below the button's bottom edge. The Location is converted
			// through Parent, so a Parent is required.
			pt.Y += Height + 1;

			// display
			m_ContextMenu.m_Renderer.m_Palette.Copy(m_Renderer.m_Palette);
			// m_bDroppedDown is true only while Show runs. OnMouseLeave and OnMouseUp check this
			// flag.
			m_bDroppedDown = true;
			m_ContextMenu.Show(pt);
			m_bDroppedDown = false;

			// set the anti-action
			m_Info.m_bIsChecked = false;
			m_Info.SetState(InteractiveState.Hovered);

			// fire event
			OnCloseDropDown();
		}
		/// <summary>
		/// Shows the modal dialog form.
		/// </summary>
		protected internal virtual void ShowModal()
		{
		}

		/// <summary>
		/// Creates the command associated context menu
		/// </summary>
		protected internal virtual NOptionButtonMenu CreateMenuCore()
		{
			NOptionButtonMenu cm = new NOptionButtonMenu();
			cm.CommandClick += new CommandEventHandler(OnContextMenuCommandClick);
			// Reading Handle here creates the window handle if it does not exist yet, for example
			// when Commands is first read.
			cm.MessageFilter.m_aDestinationHandles.Add(Handle);
			return cm;
		}
		#endregion

		#region Private Functions

		/// <summary>
		/// Forwards the CommandClick event of the drop-down menu.
		/// </summary>
		private void OnContextMenuCommandClick(object sender, CommandEventArgs e)
		{
			OnCommandClick(e);
		}

		#endregion

		#region Public Properties
		/// <summary>
		/// Gets or sets the mode for the NOptionButton.
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(OptionButtonMode.DropDown)]
		[Category("Nevron.OptionButton")]
		[Description("Gets or sets the mode for the NOptionButton.")]
		public virtual OptionButtonMode Mode
		{
			get
			{
				return m_Mode;
			}
			set
			{
				m_Mode = value;
				Refresh();
			}
		}
		/// <summary>
		/// Gets or sets the width of the arrow part of the NOptionButton.
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue (16)]
		[Category("Nevron.OptionButton")]
		[Description("Gets or sets the width of the arrow part of the NOptionButton.")]
		public int ArrowWidth
		{
			get
			{
				return m_iArrowWidth;
			}
			set
			{
				// The lower limit is applied first, then Width - 10. With Width 15 the result is
				// 5.
				if(value < 10)
					value = 10;
				if(value > Width - 10)
					value = Width - 10;
				m_iArrowWidth = value;
				Refresh();
			}
		}
		/// <summary>
		/// Gets the commands to be displayed by the drop-down menu.
		/// </summary>
		[NRunTimeBrowsable(true)]
		[Category("Nevron.OptionButton")]
		[Description("Gets the commands to be displayed by the drop-down menu.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public virtual NCommandCollection Commands
		{
			get
			{
				// lazy creation
				if(m_ContextMenu == null)
					m_ContextMenu = CreateMenuCore();

				return m_ContextMenu.Commands;
			}
		}
		/// <summary>
		/// Gets or sets a value indicating whether the NOptionButton will expose its functionality only when the user clicks the arrow rect.
		/// </summary>
		[Description("Gets or sets a value indicating whether the NOptionButton will expose its functionality only when the user clicks the arrow rect.")]
		[NRunTimeBrowsable(true)]
		[DefaultValue(true)]
		[Category("Nevron.OptionButton")]
		public bool ArrowClickOptions
		{
			get
			{
				return m_bArrowClickOptions;
			}
			set
			{
				// No repaint is needed, because this flag only affects how clicks are handled.
				m_bArrowClickOptions = value;
			}
		}
		/// <summary>
		/// Gets or sets a value indicating whether the NOptionButton will display arrow or dots.
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(true)]
		[Category("Nevron.OptionButton")]
		[Description("Gets or sets a value indicating whether the NOptionButton will display arrow or dots.")]
		public bool ShowArrow
		{
			get
			{
				return m_bShowArrow;
			}
			set
			{
				m_bShowArrow = value;
				Refresh();
			}
		}
		#endregion

		#region Propert overrides and new data members
		/// <summary>
		/// Returns the ArrowRect in the client coordinates of NOptionButton.
		/// </summary>
		[Browsable(false)]
		public Rectangle ArrowRect
		{
			get
			{
				if(!m_bShowArrow)
					return Rectangle.Empty;

				Rectangle rect = GetArrowRect();
				// The hit area extends 5 px up and down, so it spans the full height while the
				// drawn arrow stays inset. For example, Y=5 with height 20 becomes Y=0 with height
				// 30.
				rect.Inflate(0, 5);

				return rect; 
			}
		}
		#endregion

		#region Data Members
		#region Public

		/// <summary>
		/// This is used as at an indication how wide will be the arrow rectangle.
		/// </summary>
		[NCloneableField]
		protected internal int m_iArrowWidth;
		/// <summary>
		/// The way the options are shown.
		/// </summary>
		[NCloneableField]
		protected internal OptionButtonMode m_Mode;

		#endregion

		#region Internal

		/// <summary>
		/// Context menu to be shown.
		/// </summary>
		protected internal NOptionButtonMenu m_ContextMenu;
		/// <summary>
		/// If the value is true, the current options mode will be accesible only after clicking the
		/// arrow panel of the NOptionButton, else - in the whole client area of it.
		/// </summary>
		[NCloneableField]
		protected internal bool m_bArrowClickOptions;
		/// <summary>
		/// Indication for the visibility of the arrow.
		/// </summary>
		[NCloneableField]
		protected internal bool m_bShowArrow;
		/// <summary>
		/// Flag to determine whether showing is true.
		/// </summary>
		protected internal bool m_bDroppedDown;

		#endregion
		#endregion

        #region Static events IDs

		private static object ARROW_CLICK;
		private static object COMMAND_CLICK;
		private static object CLOSE_DROP_DOWN;

		#endregion
	}

	#endregion
}
