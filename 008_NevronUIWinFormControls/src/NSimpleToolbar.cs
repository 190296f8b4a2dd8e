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
	/////////////////////////////////////// NSimpleToolbar ///////////////////////////////////////
	internal class NSimpleToolbar : NToolbar
	{
		#region Fields
		internal NDocumentListCommand			m_DocsCommand;
		internal NTabbedDocumentContainer		m_Container;
		#endregion

		#region Construction
		/// <summary>
		/// Initializes a new instance of the NToolbar class.
		/// </summary>
		internal NSimpleToolbar()
		{
			//////////////////////////////////////////////////////
			m_bAutoSize					= false;
			// Settings for the document strip: no gripper and no auto sizing; the width is set by
			// the container.
			m_bDrawGripper				= false;
			m_bInvalidateHostsInVisibleOnly	= false;
			
			this.Cursor					= Cursors.Default;
		}
		/// <summary>
		/// Overrides the InitDefault method.
		/// </summary>
		protected override void InitDefault()
		{
			//////////////////////////////////////////////////////
			// Call base implementation.
			base.InitDefault ();

			//////////////////////////////////////////////////////
			// Setup the command list.
			m_DocsCommand				= new NDocumentListCommand();
			
			//////////////////////////////////////////////////////
			m_arrCommands.Add(this.m_DocsCommand);
		}
		#endregion

		#region Overrides
		/// <summary>
		/// Updates the tool window commands.
		/// </summary>
		/// <param name="measure">A value indicating whether the commands will be remeasured.</param>
		/// <param name="refresh">A value indicating whether the commands will be refreshed.</param>
		public override void UpdateCommands(bool measure, bool refresh)
		{
			//////////////////////////////////////////////////////
			// No need to update.
			if(this.m_bIsDisposing || this.m_iSuspendCounter != 0)
				return;

			//////////////////////////////////////////////////////
			// Measure the command if the measure flag is true.
			if (measure)
			{
				// The commands are measured before they are positioned, because UpdateChildrenPos
				// reads the measured bounds.
				this.MeasureCommands();
			}
			//////////////////////////////////////////////////////
			// Arrange them.
			this.UpdateChildrenPos();
			//////////////////////////////////////////////////////
			// Refresh the command if the refresh flag is true.
			if(refresh)
			{
				// Invalidate entire control.
				this.Invalidate(true);
			}
		}
		/// <summary>
		/// Updates necessery stuff after a toolbar has been resized.
		/// </summary>
		protected internal override void UpdateAfterResize()
		{
			this.UpdateChildrenPos();
		}
		/// <summary>
		/// Raises the ParentChanged event.
		/// </summary>
		protected override void OnParentChanged(EventArgs e)
		{
			base.OnParentChanged (e);
			//////////////////////////////////////////////////////
			m_Container	= this.Parent as NTabbedDocumentContainer;
		}
		/// <summary>
		/// Raises the PaintBackground event.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			//////////////////////////////////////////////////////
			if(this.m_Container == null || this.m_Container.DocumentContainer == null)
				return ;
			
			//////////////////////////////////////////////////////
			m_Container.DocumentContainer.m_Renderer.DrawToolbarBackground(e.Graphics, this.ClientRectangle );
		}
		/// <summary>
		/// Raises the Control.Paint event.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		protected override void OnPaint(PaintEventArgs e)
		{
			//////////////////////////////////////////////////////
			if(this.m_Container == null || this.m_Container.DocumentContainer == null)
				return ;

			//////////////////////////////////////////////////////
			// Local varaibles
			int count							= this.m_arrCommands.Count;
			NCommand comm;
			Rectangle cmdRect;
			//////////////////////////////////////////////////////
			Rectangle clipRect					= e.ClipRectangle;
			Graphics g							= e.Graphics;

			//////////////////////////////////////////////////////
			// Check the refresh flag.
			for(int iIndex=0; iIndex<count; iIndex++)
			{
				comm = m_arrCommands[iIndex];

				if(!comm.m_State.Visible)
					continue;
				//////////////////////////////////////////////////////
				cmdRect = comm.m_State.m_CommandBounds;
				// Inflated by 1 so that a clip rectangle touching only the command's edge still
				// causes it to be redrawn.
				cmdRect.Inflate(1,1);
				//////////////////////////////////////////////////////
				if(cmdRect.IntersectsWith(clipRect))
				{
					m_Container.DocumentContainer.m_Renderer.DrawToolbarCommand(g ,comm);
				}
			}
		}
		/// <summary>
		/// Performs initialization of layout properties.
		/// </summary>
		internal override void SetLayoutProperties()
		{
			// no need to do anything here
		}
		/// <summary>
		/// Creates and initializes the StateArray.
		/// </summary>
		internal override void CreateStateArray()
		{
			// no need to do anything here
		}
		/// <summary>
		/// Sets the command render properties.
		/// </summary>
		internal override void SetCommandRenderProperties()
		{
			// no need to do anything here
		}
		/// <summary>
		/// Initializes the command hosts.
		/// </summary>
		internal override void InitCommandHosts()
		{
			// no need to do anything here
		}
		/// <summary>
		/// This function create an instance of the NToolbarRenderer class.
		/// </summary>
		/// <returns></returns>
		protected override NCommandRenderer CreateRendererCore()
		{
			// This toolbar has no command renderer; painting goes through the container's document
			// renderer.
			return null;
		}
		/// <summary>
		/// Performs some updating after the reset of the layout of the toolbar.
		/// </summary>
		protected override void UpdateAfterReset()
		{
		}
		/// <summary>
		/// Updates all child Controls.
		/// </summary>
		protected override void UpdateChildControl(Control c)
		{
			// no need to do anything here
		}
		/// <summary>
		/// Updates the position of all host children.
		/// </summary>
		protected override void UpdateControlHosts()
		{
			// no need to do anything here
		}
		/// <summary>
		/// Resets the style of all commands in the toolbar.
		/// </summary>
		/// <param name="showConfirm"></param>
		public override void Reset(bool showConfirm)
		{
			// no need to do anything here
		}
		#endregion

		#region Properties
		/// <summary>
		/// Determines whether the toolbar is in some designed host.
		/// </summary>
		internal override bool IsDesignModeCore
		{
			get
			{
				if(this.m_Container == null || this.m_Container.DocumentContainer == null)
				{
					return false;
				}
				System.ComponentModel.ISite site = this.m_Container.DocumentContainer.Site;
				return (site != null) && (site.DesignMode);
			}
		}
		#endregion

		#region Event Handling
		protected internal override void OnCommandClick(CommandEventArgs args)
		{
			//////////////////////////////////////////////////////
			NCommand comm = args.m_Command;

			//////////////////////////////////////////////////////
			// Check if the command is disabled.
			if(comm.IsDisabled)
				return;

			if(comm == m_DocsCommand)
			{
				// The document list command opens the list; m_Container must be set here, which
				// happens when the parent is a tabbed document container.
				NStandardDocumentCommands.Default.ShowDocumentList(this.m_Container.DocumentContainer );
				return;
			}
			NDocumentCommand docComm = comm.m_Properties.m_Tag as NDocumentCommand;

			if(docComm == null)
				return;
			
			docComm.SetChecked();
		}
		#endregion

		#region Internal Methods
		/// <summary>
		/// Measures the size of the given command.
		/// </summary>
		/// <param name="args">A MeasureCommandEventArgs that contains the event data.</param>
		protected internal override void MeasureCommand(MeasureCommandEventArgs args)
		{
			// Every command takes the toolbar's full height; the width is the maximum image width
			// plus 6.
			Size minSize	= this.Size;
			
			//////////////////////////////////////////////////////
			// Local variables
			int width		= 0;
			int height		= 0;

			//////////////////////////////////////////////////////
			// Calculate width.
			width = m_CommandMaxSize.Width + 6;

			//////////////////////////////////////////////////////
			// Calculate the height depending on command layout.
			height = minSize.Height;
			
			//////////////////////////////////////////////////////
			// Done.
			args.m_Size = new Size(width , height);
		}
		/// <summary>
		/// Places the commands from right to left and hides those that do not fit.
		/// </summary>
		internal void UpdateChildrenPos()
		{
			int count			= m_arrCommands.Count;
			NCommand comm;
			Rectangle rect		= this.ClientRectangle;
			Size size;
			int right			= rect.Right;
			int top				= rect.Top;

			for(int iIndex = 0; iIndex < count; iIndex++)
			{
				comm = m_arrCommands[iIndex];
				size = comm.m_State.m_CommandBounds.Size;

				// Commands are placed from the right edge; the first one in the collection is the
				// rightmost. One that would cross the left edge is marked clipped and keeps its
				// old location.
				int left = right - size.Width;
				if(left < 0)
				{
					comm.m_State.m_bClipped = true;
				}
				else
				{
					comm.m_State.m_bClipped = false;
					comm.m_Properties.m_bVisible = true;
					comm.SetLocation(new Point(right - size.Width, top));
				}

				// The right edge moves even for clipped commands, so every later command is
				// clipped as well.
				right -= size.Width;
			}
		}
		/// <summary>
		/// Removes all document commands, keeping the document list command.
		/// </summary>
		internal void ClearCommands()
		{
			// The list command is taken out before the children are disposed, so it survives and
			// goes back at the end.
			m_arrCommands.Remove(m_DocsCommand);
			m_arrCommands.DisposeChildren();
			m_arrCommands.Add(m_DocsCommand);
		}
		#endregion
	}
}
