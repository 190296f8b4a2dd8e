using System;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Reflection;

using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;
using Nevron.Dom;
using Nevron.UI;
using Nevron.UI.WinForm.Docking;
using Nevron.UI.WinForm.Dialog;
using Nevron.UI.WinForm.Layout;
using Nevron.UI.WinForm.Input;
using Nevron.UI.WinForm.Shell;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The NControlHostCommand allows you to host any windows control runtime inside a NPopupWindow and thus inside the menu.
	/// </summary>
	public partial class NControlHostCommand : NCommand
	{
		#region Construction

		/// <summary>
		/// The constructor sets the host defaults: the arrow is never shown, the preferred size is
		/// 120 by 20, the command is hidden when it exceeds the host's bounds, and it starts
		/// without focus but blocks A-M-P mode once focused.
		/// </summary>
		public NControlHostCommand()
		{
			// can set arrow style
			m_Properties.EnableShowArrowStyle = ShowArrowStyle.Never;
			m_Default = true;

			m_PrefferedWidth = 120;
			m_PrefferedHeight = 20;

			this.m_ExceedBoundsLogic = ExceedBoundsLogic.Hide;
			this.m_Focused = false;
			this.m_DefaultRenderer = eCommandRenderer.ControlHost;
			this.m_BlockAMP = true;
			this.m_Meaning = CommandMeaning.ControlHost;
		}
		#endregion

		#region Fields

		/// <summary>
		/// Member, passed to the Renderer.
		/// </summary>
		[NonSerialized]
		internal Control m_Control;
		/// <summary>
		/// Native wrapper of the control's window.
		/// </summary>
		[NonSerialized]
		internal ControlWrapper m_NativeWrapper;
		/// <summary>
		/// Identifies the logic to be executed when this command sits too much outside the autiliary host's bounds.
		/// </summary>
		internal ExceedBoundsLogic m_ExceedBoundsLogic;
		/// <summary>
		/// Can command get focus.
		/// </summary>
		internal bool m_Focused;
		/// <summary>
		/// Gets or sets a value indicating whether this command will block 
		/// the A-M-P mode when it got focus. The m_Focused must be true to
		/// make this property valid.
		/// </summary>
		internal bool m_BlockAMP;
		/// <summary>
		/// Gets or sets the default width of the command.
		/// </summary>
		internal int m_PrefferedWidth;
		/// <summary>
		/// Gets or sets the default height of the command.
		/// </summary>
		internal int m_PrefferedHeight;

		#endregion

		#region Methods

		/// <summary>
		/// Returns true when the message must be swallowed before it reaches the hosted control,
		/// and false to let the control handle it normally.
		/// </summary>
		protected internal virtual bool FilterControlMessage(ref Message m)
		{
			if (m_Parent == null)
			{
				return false;
			}

			// When design commands exist but have no design surface, nothing is filtered. This
			// test also keeps the FindForm call below from running on a null surface.
			if (m_Parent.m_DesignCommands != null && 
				m_Parent.m_DesignCommands.m_DesignSurface == null)
			{
				return false;
			}

			if (m_Parent.m_DesignCommands != null && !DesignMode)
			{
				Form frw = m_Parent.m_DesignCommands.m_DesignSurface.FindForm();
				// While the form holding the design surface is inactive, mouse moves are swallowed
				// and clicks only activate that form, so the control itself never sees them.
				if (frw != null && !frw.ContainsFocus && frw != Form.ActiveForm)
				{
					switch (m.Msg)
					{
						case 0x0200:	// WM_MOUSEMOVE
							return true;

						// let the form activate when the user clicked onto this host
						case 0x0201:	// WM_LBUTTONDOWN
						case 0x0203:	// WM_LBUTTONDBLCLK
						case 0x0204:	// WM_RBUTTONDOWN
						case 0x0206:	// WM_RBUTTONDBLCLK
							if (frw != null)
							{
								frw.Activate();
							}

							return true;

						default:
							return false;
					}
				}
			}

			if (!DesignMode)
			{
				// At run time, with no design commands present, every message passes through
				// untouched.
				if (m_Parent.m_DesignCommands == null)
				{
					return false;
				}

				if (!NCommandBarsManager.MiniDesignerActive)
				{
    				// react on these message because the host doesnt receive
				    // the commands messages while in design mode
				    switch(m.Msg)
				    {
					    case 0x0200:	// WM_MOUSEMOVE
						    OnMouseMove();
						    break;

					    case 0x02A3:	// WM_MOUSELEAVE
						    OnMouseLeave();
						    break;
				    }

				    return false;
				}
			}


			// Only messages sent to windows that Windows Forms knows as controls are intercepted
			// in design mode. Any other handle passes through.
			Control wnd = Control.FromHandle(m.HWnd);

			if (wnd == null)
			{
				return false;
			}

			switch(m.Msg)
			{
				case 0x0201:	// WM_LBUTTONDOWN
					// The screen mouse position is mapped into the parent's client coordinates,
					// because the design handler works in the parent's space rather than the
					// control's.
					Point pt = m_Parent.PointToClient(Control.MousePosition);
					OnDesigningMouseDown(pt);
					return true;

				case 0x0200:	// WM_MOUSEMOVE
					// A move without only the left button held is swallowed without starting a
					// drag. WParam must equal exactly 1, so a move with left plus Shift or Ctrl is
					// also swallowed.
					if ((int)m.WParam != 1) // MK_LBUTTON
					{
						return true;
					}

					pt = m_Parent.PointToClient(Control.MousePosition);
					OnDesigningMouseMove(pt);

					return true;

				default:
					// Any other mouse message in this range, such as button-up or right and middle
					// buttons, is swallowed so the hosted control stays inert while being
					// designed.
					if (m.Msg >= 0x0200 && m.Msg <= 0x0209) // blocklist mouse inputs
					{
						return true;
					}

					switch(m.Msg)
					{
						case 0x0020:	// WM_SETCURSOR
						case 0x02A0:	// WM_NCMOUSEHOVER
						case 0x02A1:	// WM_MOUSEHOVER
						case 0x02A2:	// WM_NCMOUSELEAVE
						case 0x02A3:	// WM_MOUSELEAVE
							return true;

						default:
							return false;
					}
			}
		}
		/// <summary>
		/// Always reports a single left-button press to the parent's design handler, no matter
		/// which button was used.
		/// </summary>
		protected internal virtual void OnDesigningMouseDown(Point pt)
		{
			MouseEventArgs args = new MouseEventArgs(MouseButtons.Left, 1,
				pt.X, pt.Y,0);
			m_Parent.m_DesignHandler.OnMouseDown(args);
		}
		protected internal virtual void OnDesigningMouseMove(Point pt)
		{
			MouseEventArgs args = new MouseEventArgs(MouseButtons.Left, 1,
				pt.X, pt.Y,0);
			m_Parent.m_DesignHandler.OnMouseMove(args);
		}
		/// <summary>
		/// Detaches the native hook before unparenting the control, so no further messages are
		/// routed to this command. Calling it with no control is a no-op.
		/// </summary>
		protected internal virtual void ReleaseControl()
		{
			if (m_Control == null)
			{
				return;
			}

			m_NativeWrapper.ReleaseHandle();

			m_Control.Parent = null;
			m_Control = null;
		}
		/// <summary>
		/// Assigns the control hosted by this command. The previously hosted control is released.
		/// </summary>
		/// <param name="c">The control to host.</param>
		public virtual void SetControl(Control c)
		{
			// Null is rejected because every hosting path assumes a control exists once one has
			// been set.
			if (c == null)
			{
				throw new ArgumentException("You may not assign null as a control to a NControlHostCommand");
			}

			ReleaseControl();

			m_Control = c;

			m_NativeWrapper = new ControlWrapper(this);
			// Reading Handle forces the control's window to be created, so the wrapper can
			// subclass it right away.
			m_NativeWrapper.AssignHandle( c.Handle );
		}


		/// <summary>
		/// Moving over the control clears whichever other command is hovered or dropped down in the
		/// parent before this command marks itself hovered.
		/// </summary>
		protected internal virtual void OnMouseMove()
		{
			if (m_Parent == null || m_Parent.m_ClearingControllers)
			{
				return;
			}

			// display the tooltip
			this.UpdateTooltip();

			// clear the hovered command
			NCommand hovered = m_Parent.m_SelectedCommands[CommandState.Hovered];
			if (hovered != null && hovered != this)
			{
				m_Parent.ClearHovered( hovered );
			}

			// clear the dropped command
			NCommand dropped = m_Parent.m_SelectedCommands[CommandState.DroppedDown];
			if (dropped != null)
			{
				m_Parent.ClearDropped( dropped );
			}

			// if already hovered or not selectable -> don't go any further
			if (m_State.m_State == CommandState.Hovered || !m_Properties.Selectable)
			{
				return;
			}

			m_State.m_State = CommandState.Hovered;
			// invalidate
			m_Parent.Invalidate(m_State.m_Bounds,true);
		}

		protected internal virtual void OnMouseDown(MouseEventArgs e)
		{
		}

		protected internal virtual void OnMouseUp(MouseEventArgs e)
		{
		}

		protected internal virtual void OnMouseLeave()
		{
			if (m_Parent == null || !m_Parent.m_EnableTooltips)
			{
				return;
			}

			NCommandParent.m_ToolTip.RemoveTooltip();
		}

		protected internal override void OnSelect()
		{
		}

		public override NSerializationData GetSerializationData()
		{
			NControlHostCommandData cd = new NControlHostCommandData();
			cd.Command = this;
			return cd;
		}

		protected internal virtual void OnKeyDown(Keys keys)
		{
		}
		#endregion

		#region Overrides

		protected internal virtual void UpdateTooltip()
		{
			// check the tooltip
			if (m_Parent == null || !m_Parent.m_EnableTooltips)
			{
				return;
			}

			// don't show tooltips if capturing...
			if (m_Parent.Capture)
			{
				NCommandParent.m_ToolTip.RemoveTooltip();
				return;
			}

			// An empty or null tooltip removes any visible tip rather than showing a blank one.
			string s = this.GetTooltip();
			if (s == null || s.Length == 0)
			{
				NCommandParent.m_ToolTip.RemoveTooltip();
				return;
			}

			// check whether the tooltip is active now
			if (!NCommandParent.m_ToolTip.m_Properties.m_Visible)
			{
				// raise the event
				if (m_Parent.m_CommandActions != null)
				{
					m_Parent.m_CommandActions.EnqueueTooltipNeededEvent(this,s);
				}
				
				// notify the tooltip that the tooltip target is this command
				NCommandParent.m_ToolTip.SetTooltip( this.m_Control );
			}
		}
		/// <summary>
		/// In a menu window the renderer draws the whole command. Elsewhere the hosted control
		/// paints itself, and only the optional group separator is drawn here.
		/// </summary>
		protected internal override void OnPaint(Graphics g)
		{
			NCommandRenderer r = this.Renderer as NCommandRenderer;
			if (r == null)
			{
				return;
			}

			// if this is a menu window -> draw only the command
			if (this.m_Parent is NMenuWindow)
			{
				r.DrawCommand(this,g);
				return;
			}

			// check if the opening line should be drawn
			if (this.m_Properties.DrawOpeningGroupLine)
			{
				r.DrawSeparator(this,g);
			}
		}
		protected override void Dispose(bool disposing)
		{
			// Marking the command released first makes later SetLocation calls return before they
			// touch a disposed control.
			m_Released = true;

			if (disposing && m_Control != null)
			{
				// release the native control
				m_NativeWrapper.ReleaseHandle();

				// destroy
				m_Control.Dispose();
			}

			base.Dispose (disposing);
		}
		/// <summary>
		/// Sets the command's position in the Parent's client rectangle.
		/// </summary>
		/// <param name="pt"></param>
		protected internal override void SetLocation(Point pt)
		{
			if (m_Released || m_Control == null)
			{
				return;
			}

			// The control is reparented lazily onto whichever parent currently lays out the
			// command.
			if (m_Control.Parent != m_Parent)
			{
				m_Control.Parent = m_Parent;
			}

			int x;

			if (m_Parent is NMenuWindow)
			{
				// Inside a menu the control is right-aligned within the command bounds. For
				// example, x 10, bounds width 150 and control width 120 give x = 40.
				x = pt.X + m_State.m_Bounds.Width - m_Control.Width;
			}
			else
			{
				x = pt.X;
			}

			int y = pt.Y;

			m_Control.Location = new Point(x,y);
			m_State.m_Bounds.Location = pt;
		}

		protected internal override void SetVisibility(bool visible)
		{
			if (m_Control != null)
			{
				m_Control.Visible = visible;
			}

			base.SetVisibility (visible);
		}

		public override object Clone()
		{
			// Only the preferred sizes are copied here. The hosted control itself is not
			// duplicated by this method.
			NControlHostCommand cmd = base.Clone() as NControlHostCommand;

			// assign specific properties
			cmd.m_PrefferedHeight = m_PrefferedHeight;
			cmd.m_PrefferedWidth = m_PrefferedWidth;

			return cmd;
		}

		/// <summary>
		/// Virtual method which is used when cloning this NControlHostCommand to create a clone control.
		/// </summary>
		/// <returns>Returns the cloned control.</returns>
		protected virtual Control CloneControl()
		{
			// This requires the hosted control type to have a public parameterless constructor.
			Type t = m_Control.GetType();
			ConstructorInfo ci = t.GetConstructor(new Type[]{});
			Control c = ci.Invoke(null) as Control;

			return c;
		}

		protected internal override void OnQueryUIState(ref NCommandUIState state)
		{
			base.OnQueryUIState (ref state);

			// The control's enabled state follows the queried UI state only when some handler
			// actually handled the query.
			if (!state.Handled || m_Control == null)
			{
				return;
			}

			m_Control.Enabled = state.Enabled;
		}

		protected internal override void SetEnabled(bool value)
		{
			base.SetEnabled (value);

			if (m_Control != null)
			{
				m_Control.Enabled = value;
			}
		}
		#endregion

		#region Properties

		/// <summary>
		/// Override as it will allways be true for this type of command. Hidden use SetControl to assign a control to host.
		/// <seealso cref="OwnMeasure"/>
		/// </summary>
		[Browsable(false)]
		[DefaultValue(true)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool OwnMeasure
		{
			// Always true, and the setter ignores its value.
			get
			{
				return true;
			}
			set
			{
			}
		}

		/// <summary>
		/// Override as it will allways be true for this type of command. Hidden use SetControl to assign a control to host.
		/// </summary>
		[Browsable(false)]
		[DefaultValue(true)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool OwnPaint
		{
			get
			{
				return true;
			}
			set
			{
			}
		}

		[DefaultValue(null)]
		[Description("Gets the control hosted by the command.")]
		[Category("Nevron.CommandBars")]
		[Browsable(false)]
		public Control HostedControl
		{
			get
			{
				return this.m_Control;
			}
		}

		/// <summary>
		/// Gets a value indicating whether the hosted control contains the focus.
		/// </summary>
		[Browsable(false)]
		[DefaultValue(false)]
		public virtual bool Focused
		{
			get
			{
				// This throws if no control has been set.
				return this.m_Control.ContainsFocus;
			}
		}
		
		/// <summary>
		/// Gets or sets the preffered width of the hosted control. This value will be used if the control
		/// is resized by a layout operation.
		/// </summary>
		[DefaultValue(120)]
		[Category("Nevron.ControlHostCommand")]
		[Description("Gets or sets the preffered width of the hosted control. This value will be used if the control is resized by a layout operation.")]
		[NRunTimeBrowsable(true)]
		public int PrefferedWidth
		{
			get 
			{
				return this.m_PrefferedWidth;
			}
			// Changing the size triggers a full command update on the parent so the layout picks
			// up the new value.
			set
			{
				m_PrefferedWidth = value;
				
				if (m_Parent != null)
				{
					m_Parent.UpdateCommands(true,true);
				}
			}
		}

		/// <summary>
		/// Gets or sets the preffered height of the hosted control. This value will be used if the control
		/// is resized by a layout operation.
		/// </summary>
		[DefaultValue(22)]
		[Category("Nevron.ControlHostCommand")]
		[Description("Gets or sets the preffered height of the hosted control. This value will be used if the control is resized by a layout operation.")]
		[NRunTimeBrowsable(true)]
		public int PrefferedHeight
		{
			get 
			{
				return this.m_PrefferedHeight;
			}
			set
			{
				m_PrefferedHeight = value;

				if (m_Parent != null)
				{
					m_Parent.UpdateCommands( true,true );
				}
			}
		}

		/// <summary>
		/// NControlHostCommand doesn't support Commands, so if you just drag this property on the designer
		/// you will be prompted that this type must be specified.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public new NCommandCollection Commands
		{
			// The getter always throws, so nested commands can never be reached through this type.
			get
			{
				throw new ArgumentException("A NControlHostCommand does not support nested commands!");
			}
		}

		/// <summary>
		/// Provides default access to the hosted control's Text property.
		/// </summary>
		[Category("Nevron.ControlHostCommand")]
		[DefaultValue(null)]
		[Description("Gets or sets the text displayed by the hosted control.")]
		public string ControlText
		{
			get
			{
				if (m_Control == null)
				{
					return null;
				}

				return m_Control.Text;
			}
			set 
			{
				if (m_Control == null)
				{
					return;
				}

				m_Control.Text = value;
			}
		}

		/// <summary>
		/// Gets or sets a value identifying how the command will be treated when it exceeds the allowed bounds.
		/// </summary>
		[DefaultValue(ExceedBoundsLogic.Hide)]
		[Description("Gets or sets a value indicating how the command will be treated when it exceeds the allowed bounds.")]
		[Category("Nevron.ControlHostCommand")]
		[NRunTimeBrowsable(true)]
		public ExceedBoundsLogic ExceedBoundsLogic
		{
			get
			{
				return m_ExceedBoundsLogic;
			}
			set
			{
				m_ExceedBoundsLogic = value;
				if (m_Parent != null)
				{
					m_Parent.UpdateCommands(true,true);
				}
			}
		}

		/// <summary>
		/// Gets or sets a value whether the command is enabled. The hosted control is enabled (disabled) as well.
		/// </summary>
		[Category("Nevron.Command")]
		[Description("Gets or sets a value whether the command is enabled.")]
		[DefaultValue(true)]
		public override bool Enabled
		{
			get
			{
				return base.Enabled;
			}
			set
			{
				base.Enabled = value;
				if (this.m_Control != null)
				{
					m_Control.Enabled = value;
				}
			}
		}

		public override NPropertyPage PropertyPage
		{
			get
			{
				NControlHostCommandPropertyPage page = new NControlHostCommandPropertyPage();
				page.InspectProperites(this);
				return page;
			}
		}

		#endregion
	}
}
