using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The NCommandPane class represents a command pane that contains command items. 
	/// The NCommandPane class supports the custom windows drawing using the NCommandPaneRenderer class.
	/// </summary>
	/// <see cref="NCommandParent"/>
	/// <see cref="NCommandBarSet"/>
	/// <see cref="NCommandPaneRenderer"/>
	[LicenseProvider(typeof(NControlLicenseProvider))]
	public partial class NCommandPane : NCommandParent, INHookProvider
	{
		#region Constructor And Destructor
		/// <summary>
		/// A default constructor.
		/// </summary>
		public NCommandPane()
		{
			// Set initial parameters.
			this.m_eLayout = CommandLayout.HorizontalWrapping;
			this.m_eBackgroundType = BackgroundType.SolidColor;
			this.m_eStyle = CommandStyle.Image;
			this.m_bAnimateArrows = false;
			this.m_bSupportToolTips = false;

			// create the margins
			this.m_Margins = new Margins(4, 4, 4, 4);

			// Create the hook.
			this.m_Hook = new CommandPaneHook(this);

			// Zero elements per row makes GetMinSize report a single button plus the margins.
			this.m_nElementsPerStart = 0;

			this.m_bDrawThinFlatBorder = true;
		}
		#endregion

		#region Overrides

		/// <summary>
		/// Applies a control palette to this pane as well as to all child controls.
		/// </summary>
		public override void ApplyPalette(NPalette palette)
		{
			// A null palette skips the copy, but children are still updated and the pane is
			// repainted with the current palette.
			if(palette != null)
				this.m_Renderer.m_Palette.Copy(palette);		

			NUIManager.UpdateChildControls(this, this.m_Renderer.m_Palette);

			this.Invalidate(true);
		}

		public override bool CanAcceptPropertyChange(string propName, object value)
		{
			switch(propName)
			{
				case "Style":
					// A pane only accepts the Image style; any other style value is refused.
					return ((CommandStyle)value) == CommandStyle.Image;				
			}
			return base.CanAcceptPropertyChange (propName, value);
		}

		/// <summary>
		/// Paints the background
		/// </summary>
		/// <seealso cref="OnPaintBackground"/>
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			base.OnPaintBackground(e);

			// Draw the border only when requested.
			if(!this.m_bDrawThinFlatBorder)
				return;

			// Draw the nice border
			Rectangle rect = this.ClientRectangle;
			// DrawRectangle draws one pixel past the width and height, so shrinking by one keeps
			// the right and bottom edges visible.
			rect.Width -= 1;
			rect.Height -= 1;

			this.m_Renderer.m_Pen.Color = this.m_Renderer.m_Palette.m_ColorTable.m_DockPaneBorder.Color;
			e.Graphics.DrawRectangle(this.m_Renderer.m_Pen, rect);
		}

		/// <summary>
		/// Implements the CommandParent.MeasureCommand method
		/// </summary>
		protected internal override void MeasureCommand(MeasureCommandEventArgs args)
		{
			// Measure as button plus the arrow if any
			Size size = m_ButtonSize;

			int width  = size.Width;
			int height = size.Height;
			
			// Add some space for the arrow 
			if(args.m_Command.m_Commands.Count > 0 && args.m_Command.IsVerticalLayout())
				width += m_iArrowWidth;

			// Four pixels are added on each axis, e.g. a 16x16 button is measured as 20x20.
			width  += 4;
			height += 4;
			
			// That's it !!! Return the size.
			args.m_Size = new Size(width, height);
		}

		/// <summary>
		/// Controls what commands are inserted in the command pane.
		/// </summary>
		protected override bool GetCommandSupported(CommandMeaning meaning)
		{
			// Control hosts and MDI commands are kept out of the pane.
			if(meaning == CommandMeaning.ControlHost || meaning == CommandMeaning.Mdi)
				return false;

			return true;
		}

		internal override void CreateLayout()
		{
			this.m_Layout = new NQuickShowCommandContainerCaption(this);
		}

		protected override NCommandRenderer CreateRendererCore()
		{
			return new NCommandPaneRenderer(this);
		}

		/// <summary>
		/// Gets the default height and width.
		/// </summary>
		protected override System.Drawing.Size DefaultSize
		{
			get
			{
				return new System.Drawing.Size(24,24);
			}
		}

		#endregion

		#region Message handlers
		/// <summary>
		/// On Layout
		/// </summary>
		protected override void OnLayout(LayoutEventArgs levent)
		{
			base.OnLayout (levent);

			// Commands are arranged after the base layout, so the arrangement uses the current
			// bounds.
			this.m_Layout.Arrange();
		}
		
		/// <summary>
		/// Handles the mouse down and exits the message loop when needed.
		/// </summary>
		/// <param name="e"></param>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			if(this.m_Commands.Count > 0)
			{
				if(e.Button == MouseButtons.Left)
				{
					NCommand commandPressed = this.m_MouseTool.OnMouseDown(e);
					// A command that is dropped down keeps its popup open, so the loop is not
					// exited.
					if(commandPressed != null && commandPressed.m_State.m_State == CommandState.DroppedDown)
					{
						base.OnMouseDown(e);
						return;
					}

					if(this.m_bLoopEntered)
					{
						// All visible popups should be closed (there might be a case, where they are NOT !!!).
						this.ExitLoop();
					}
				}
				else
				{
					// Any button other than the left one closes the open popups.
					this.ExitLoop();
				}
			}

			base.OnMouseDown (e);
		}

		#endregion

		#region Command Pane Size Calculations

		/// <summary>
		/// Implements the CommandParent.GetMinSize method
		/// </summary>
		protected internal override Size GetMinSize()
		{
			// Get the button height and width
			Size size = m_ButtonSize;

			int margins_width  = this.m_Margins.Left + this.m_Margins.Right;
			int margins_height = this.m_Margins.Top + this.m_Margins.Bottom;

			// Without elements per row or without commands the size is a single button plus the margins.
			if(m_nElementsPerStart == 0 || this.m_Commands.Count == 0)
			{
				size.Width  += margins_width;
				size.Height += margins_height;
				return size;
			}
			
			// That's it!!!
			Size result = Size.Empty;

			// Get the number of rows.
			int nRows = GetRowCount ();

			// Calculate the result width and height.
			result.Width  = m_nElementsPerStart * size.Width + margins_width;
			result.Height = nRows * size.Height + margins_height;

			return result;
		}

		/// <summary>
		/// Calculates the number of rows needed to hold all commands.
		/// </summary>
		internal int GetRowCount()
		{
			// Get the count as float.
			float fCount = this.m_Commands.Count;
			float fElementsPerCol = this.m_nElementsPerStart;

			// That's it.
			return (int)Math.Ceiling(fCount/fElementsPerCol);
		}
		#endregion

		#region NCommandPane Functions
		
		/// <summary>
		/// Hit tests a point.
		/// </summary>
		/// <param name="pt"></param>
		/// <returns></returns>
		protected internal virtual NCommand HitTest(Point pt)
		{
			return this.m_Commands[pt];
		}
		#endregion

		#region Message Loop
		/// <summary>
		/// Enters the message loop
		/// </summary>
		public void EnterLoop()
		{
			// Re-entering is ignored, so only one hook loop runs at a time.
			if(this.m_bLoopEntered)
				return;
			
			this.m_bHovered = true;
			// Set the handle proc for the command bar
			this.m_Hook.WndProcHook();

			// Do the main message loop
			this.m_Hook.BeginMessageLoop();
		}
		
		/// <summary>
		/// Exits the message loop
		/// </summary>
		public void ExitLoop()
		{
			// Break the loop
			if(!this.m_bLoopEntered)
				return;

			this.m_bLoopEntered = false;
			this.m_bHovered = false;

			this.m_Hook.EndMessageLoop();
			// We are not within the loop anymore.
			if(this.ParentBar != null && NCommandBarsManager.s_bCustomizing)
				this.ParentBar.ClearActiveCommands();
			else
			{
				NCommand dropped = this.m_Commands[CommandState.DroppedDown];
				if(dropped != null)
					this.ClearDropped(dropped);
				NCommand hovered = this.m_Commands[CommandState.Hovered];
				if(hovered != null)
					this.ClearHovered(hovered);
			}
		}
		#endregion
		
		#region Internal members

		internal Margins m_Margins;
		internal CommandPaneHook m_Hook;
		internal bool m_bLoopEntered;
		internal int m_nElementsPerStart;
		#endregion
		
		#region Protected Properties

		/// <summary>
		/// Gets the Hook for the control
		/// </summary>
		[Browsable(false)]
		public INHook Hook
		{
			get
			{
				return this.m_Hook;
			}
		}

		/// <summary>
		/// Accesses the LoopEntered member
		/// </summary>
		[Browsable(false)]
		public bool LoopEntered
		{
			get {return this.m_bLoopEntered;}
		}
		#endregion	
	}
}
