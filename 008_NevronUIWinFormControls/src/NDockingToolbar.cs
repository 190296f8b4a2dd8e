/*
 * Implements a toolbar that can sit in a row of a toolbar dock on any edge or float in its own
 * window, and moves between those two states. m_DockStyle drives everything: None means floating
 * in an NDockingToolbarForm, while any other value means the toolbar lives in m_Row of an
 * NToolbarDock. MakeFloating and MakeDocked save one state's behavior object before restoring the
 * other, and they add or remove the caption close command. UpdateCommands runs measuring,
 * arranging and SetSize, then refreshes the region and makes the host form or the dock rows
 * re-layout. The Dock, RowIndex and Visible setters route changes through the manager's toolbar
 * collection and the owning dock.
 */
using System;
using System.Collections;
using System.Xml.XPath;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Nevron.UI;
using Nevron.UI.WinForm;
using Nevron.UI.WinForm.Controls;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region NDockingToolbar
	[ToolboxItem(false), LicenseProvider(typeof(NLicenseProvider)), Designer(typeof(NDockingToolbarDesigner))]
	public partial class NDockingToolbar : NToolbar, INDockingControl, INShortcutProvider, INSerializable
	{
		#region Constructors

		/// <summary>
		/// Keeps the manager so that disposal, floating and docking can report to it or use its
		/// toolbar collection. The parameterless constructor leaves it null, and MakeFloating and
		/// DropOnDock then do nothing.
		/// </summary>
		public NDockingToolbar(NCommandBarsManager manager)
		{
			m_Manager = manager;
		}
		public NDockingToolbar()
		{
		}
		#endregion

		#region Overrides

		protected override void PerformDispose()
		{
			// Tells the manager first, then, if floating, detaches from the host window and
			// disposes that window. Removing the toolbar first keeps the form's dispose from
			// disposing this control again, since a disposed form disposes its child controls.
			base.PerformDispose ();

			if (m_Manager != null)
			{
				m_Manager.OnToolbarDisposed(this);
			}

			if (m_DockStyle == DockStyle.None)
			{
				Control oParent = Parent;

				if (oParent == null)
					return;

				oParent.Controls.Remove(this);
				oParent.Dispose();

				return;
			}
		}

		protected override void UpdateAfterReset()
		{
			// A reset can drop the pendant from the collection, so it is added back and
			// repositioned. A floating toolbar also gets its close command back.
			if (!this.m_CommandCollection.Contains(m_PendantCommand))
			{
				this.m_CommandCollection.Add(m_PendantCommand);
				UpdatePendant();
			}

			if (m_DockStyle == DockStyle.None)
				AddCloseCommand();
		}
		protected override void OnResize(EventArgs e)
		{
			base.OnResize (e);
			if (m_DockStyle == DockStyle.None)
				m_Layout.Arrange();
		}
		protected override void OnLocationChanged(EventArgs e)
		{
			base.OnLocationChanged (e);

			// The dock is repainted under the toolbar only when the background depends on
			// position: a smooth color fill or transparency. Otherwise moving needs no repaint.
			bool bSmoothBackground = ((m_Renderer.m_Palette.BackgroundFillStyle == BackgroundStyle.ColorFill) &&
									   m_Renderer.m_Palette.SmoothBackground);

			bool bUpdateable = bSmoothBackground || m_BackgroundType == BackgroundType.Transparent;

			if (!bUpdateable)
				return;

			// Skips the repaint while the dock is batching changes (m_ChangesPending > 0) and when
			// the toolbar is not docked in a row.
			if (m_Row == null || m_Row.ToolbarDock.m_ChangesPending > 0)
				return;

			m_Row.ToolbarDock.Update (m_Row.Bounds, true);	
		}
		protected override void InitDefault()
		{
			base.InitDefault ();

			// Sets the defaults: no preferred row (-1), docked at the top, all docking, floating,
			// moving and editing permissions on, and the pendant command added as the first
			// command.
			m_PrefferedRowIndex = -1;
			m_HasGripper = true;

			m_BackgroundType = BackgroundType.ControlSpecific;
			UseControlPaintStyle = true;

			m_Shortcut = new NShortcut (Keys.None, Keys.None);
			m_PendantCommand = new NMenuBarPendant();
			this.m_CommandCollection.Add(m_PendantCommand);

			m_Row = null;

			HasPendantCommand = true;
			m_AllowHide = true;
			m_AllowDelete = true;
			m_AllowRename = true;

			m_AllowCustomize = true;

			m_DockedState = new NDockedStateBehavior(this); 
			m_FloatingState = new NFloatingStateBehavior (this);

			m_DockStyle = DockStyle.Top;
			m_CanDock = true;
			m_CanFloat = true;
			m_CanMove = true;
			m_CanDockLeft = true;
			m_CanDockRight =  true;
			m_CanDockTop =  true;
			m_CanDockBottom = true;
		}
		protected internal override void SetSize()
		{
			// Starts from the layout's preferred content size and adds a 2 px base margin, plus
			// gripper and caption room on the matching axis. Example for HorizontalSingleRow with
			// content 100x20, gripper shown, GripperLength 5 and no caption: left offset 7, width
			// max(MinWidth, 100+7+2) = 109, height 20+2+3 = 25, and the pendant width is added on
			// top.
			Size size = m_Layout.GetPrefferedSize();

			int iLeftOffset = 2;
			int iTopOffset = 2;

			switch (m_CommandLayout)
			{
				case CommandLayout.HorizontalSingleRow:
					if (m_ShowGripper)
						iLeftOffset += GripperLength;
					if (m_HasCaption)
						iTopOffset += CaptionLength;

					size.Width = System.Math.Max(m_MinSize.Width, size.Width + iLeftOffset + 2);
					size.Height += iTopOffset + 3;

					if (m_HasPendant)
						size.Width += m_PendantCommand.m_State.Bounds.Width;

					break;
				case CommandLayout.HorizontalWrapping:
					if (m_ShowGripper)
						iLeftOffset += GripperLength;
					if (m_HasCaption)
						iTopOffset += CaptionLength;

					size.Width = System.Math.Max(m_MinSize.Width, size.Width + iLeftOffset + 1);
					size.Height += iTopOffset + 1;

					break;
				case CommandLayout.VerticalSingleColumn:
					if (m_ShowGripper)
						iTopOffset += GripperLength;
					if (m_HasCaption)
						iTopOffset += CaptionLength;

					size.Width += iLeftOffset + 3;
					size.Height = System.Math.Max(m_MinSize.Height, size.Height + iTopOffset + 2);

					if (m_HasPendant)
						size.Height += m_PendantCommand.m_State.Bounds.Height;

					break;
			}

			// Clamps the result to m_MinSize on both axes, whatever the layout was.
			size.Width = System.Math.Max(m_MinSize.Width, size.Width);
			size.Height = System.Math.Max(m_MinSize.Height, size.Height);

			Size old = this.Size;

			m_OldSize = size;
			this.SetBoundsCore(Left, Top, size.Width, size.Height, BoundsSpecified.All);

			// The size before this change is passed on, so the dock rows are re-laid only when the
			// toolbar's thickness across the dock changed.
			if (m_DockStyle != DockStyle.None)
				UpdateRow (old);
		}
		protected internal override void BeginMove(System.Drawing.Point pt)
		{
			// Records the grab point inside the toolbar. Releasing the mouse in OnMouseUp ends the
			// gripper move. Does nothing if moving is disabled.
			if (!m_CanMove)
				return;

			m_MoveOffset = pt;

			m_IsGripperMove = true;
			this.Cursor = Cursors.SizeAll;
		}
		protected internal override void SetLayout(CommandLayout layout, bool update)
		{
			base.SetLayout (layout, update);
			if (m_PendantCommand != null)
				m_PendantCommand.Update();
		}
		public override void UpdateCommands(bool measure, bool refresh)
		{
			// Ignored while a batch of changes is pending. The caller is expected to call again
			// once the batch ends.
			if (m_ChangesPending != 0)
				return;

			if (measure)
				MeasureCommands ();

			// A wrapping layout decides its size from how the commands wrap, so it is arranged
			// before sizing. The single-row and single-column layouts size first and then arrange
			// within that size.
			if (m_CommandLayout == CommandLayout.HorizontalWrapping)
			{
				m_Layout.Arrange ();
				SetSize();
			}
			else
			{
				SetSize();
				m_Layout.Arrange ();
			}
			UpdateRegion ();

			// A floating toolbar resizes its host form. A docked one asks its dock to re-lay rows,
			// but only after a re-measure, since only then can its extent have changed.
			if (Parent is NDockingToolbarForm)
			{
				((NDockingToolbarForm)Parent).SetSize ();
				Parent.Invalidate (true);
			}
			else if (m_Row != null)
			{
				if (measure)
					m_Row.ToolbarDock.UpdateRows (false);
			}

			if (refresh)
				this.Invalidate(true);

			// In menu mode, a drop-down that is open (other than the pendant's) is cleared and
			// dropped again, so it matches the commands' new positions.
			if (m_Manager == null || !NCommandBarsManager.IsMenuMode)
				return;

			NCommand dropped = m_CommandCollection[CommandState.DroppedDown];
			if (dropped == null || dropped.m_Meaning == CommandMeaning.Pendant)
				return;

			ClearDropped(dropped);
			SetDropped (dropped);
		}
		protected internal override void UpdateAfterResize()
		{
			UpdateRegion ();
			UpdatePendant();
		}
		protected override void OnMouseUp(MouseEventArgs e)
		{
			this.Cursor = Cursors.Default;
			// Ending a gripper drag commits the current default location through the property.
			if (m_IsGripperMove)
				this.DefaultLocation = m_DefaultLocation;

			m_IsGripperMove = false;

			base.OnMouseUp (e);
		}
		protected override void OnDragEnter(DragEventArgs e)
		{
			base.OnDragEnter (e);

			// When a drag enters this toolbar, every other toolbar of the manager closes its open
			// drop-down.
			foreach (NToolbar toolbar in m_Manager.Toolbars)
			{
				if (toolbar != this)
				{
					NCommand cmd = toolbar.m_CommandCollection[CommandState.DroppedDown];
					if (cmd != null)
						toolbar.ClearDropped(cmd);
				}
			}
		}
		protected override void WndProc(ref Message m)
		{
			if (m.Msg == 516) // WM_RBUTTONDOWN
			{	
				// A right click either leaves the active tracking loop or clears the hovered
				// command's highlight. Then, unless customizing, it shows the manager's toolbar
				// context menu. The message is not passed to the base class.
				if (m_IsInLoop)
				{
					ExitLoop();
				}
				else
				{
					NCommand hovered = m_CommandCollection[CommandState.Hovered];
					if (hovered != null)
					{
						ClearHovered(hovered);
						Update ();
					}
				}
				if (m_Manager != null && !NCommandBarsManager.Customizing)
					m_Manager.Toolbars.ShowContextMenu();
			}
			else
				base.WndProc(ref m);
		}
		protected override void OnDoubleClick(EventArgs e)
		{
			base.OnDoubleClick (e);

			// A double-click on empty space, not on a command, toggles the state: floating docks
			// back to its saved row, and docked floats at the cursor, each only if allowed.
			Point pt = this.PointToClient(Control.MousePosition);
			NCommand command = m_CommandCollection[pt];
			if (command != null)
				return;

			DockStyle dockingStyle = m_DockStyle;
			switch (dockingStyle)
			{
				case DockStyle.None:
					if (m_CanDock)
						MakeDocked (true);
					break;
				default:
					if (m_CanFloat)
						MakeFloating(Control.MousePosition, false);
					break;
			}
		}
		#endregion

		#region Nevron Overrides

		[NObfuscatorVisible(false)]
		protected override bool ShouldSerializeBackgroundType()
		{
			// Follows the designer ShouldSerialize pattern, so only values that differ from the
			// defaults set in InitDefault are written.
			return !(m_BackgroundType == BackgroundType.ControlSpecific);
		}
		[NObfuscatorVisible(false)]
		protected override bool ShouldSerializeHasBorder()
		{
			return !UseControlPaintStyle;
		}
		#endregion

		#region Properties

		public override bool HasGripper
		{
			get
			{
				return m_HasGripper;
			}
			set
			{
				// Stores the value locally as well as in the base class, so the getter returns
				// this toolbar's own flag.
				base.HasGripper = value;
				this.m_HasGripper = value;
			}
		}

		[DefaultValue(true), Category("Nevron.DockingControl"), Description("Gets or sets a value whether the toolbar can be in a floating state.")]
		public virtual bool CanFloat
		{
			get
			{
				return m_CanFloat;
			}
			set
			{
				m_CanFloat = value;
			}
		}
		[DefaultValue(true), Category("Nevron.DockingControl"), Description("Gets or sets a value whether the toolbar can be in a docked state.")]
		public virtual bool CanDock
		{
			get
			{
				return m_CanDock;
			}
			set
			{
				m_CanDock = value;
			}
		}
		[DefaultValue(true), Category("Nevron.DockingControl"), Description("Gets or sets a value whether the toolbar can dock left.")]
		public virtual bool CanDockLeft
		{
			get
			{
				return m_CanDockLeft;
			}
			set
			{
				m_CanDockLeft = value;
			}
		}
		[DefaultValue(true), Category("Nevron.DockingControl"), Description("Gets or sets a value whether the toolbar can dock right.")]
		public virtual bool CanDockRight
		{
			get
			{
				return m_CanDockRight;
			}
			set
			{
				m_CanDockRight = value;
			}
		}
		[DefaultValue(true), Category("Nevron.DockingControl"), Description("Gets or sets a value whether the toolbar can dock top.")]
		public virtual bool CanDockTop
		{
			get
			{
				return m_CanDockTop;
			}
			set
			{
				m_CanDockTop = value;
			}
		}
		[DefaultValue(true), Category("Nevron.DockingControl"), Description("Gets or sets a value whether the toolbar can dock bottom.")]
		public virtual bool CanDockBottom
		{
			get
			{
				return m_CanDockBottom;
			}
			set
			{
				m_CanDockBottom = value;
			}
		}

		/// <summary>
		/// Defaults to (None, None) from InitDefault. ShouldSerializeShortcut persists it only when
		/// a first key is set.
		/// </summary>
		[Nevron.UI.NRunTimeBrowsable(true), Category("Nevron.Toolbar"), Description("Gets the shorcut keyboard combination that gives the toolbar keyboard focus.")]
		public NShortcut Shortcut
		{
			get
			{
				return m_Shortcut;
			}
			set
			{
				m_Shortcut = value;
			}
		}
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeShortcut()
		{
			return m_Shortcut.m_FirstKey != Keys.None;
		}

		#endregion

		#region INShortcutProvider Members

		[Browsable(false)]
		public string Description
		{
			get
			{
				// Shortcut editors show this text, for example "Toolbar: Standard" for a toolbar
				// whose Text is "Standard".
				return "Toolbar: " + this.Text;
			}
		}

		#endregion

		#region INSerializable Members

		public virtual NSerializationData GetSerializationData()
		{
			// The returned data object holds a reference to this toolbar rather than a snapshot of
			// its values.
			NDockingToolbarData data = new NDockingToolbarData ();
			data.Toolbar = this;

			return data;
		}

		protected internal virtual void MakeFloating(System.Drawing.Point pt, bool undocking)
		{	
			if (m_Manager == null)
				return;

			// The old size is kept so that ScaleMoveOffset can move the grab point to the same
			// relative spot on the resized toolbar.
			SizeF old = this.Size;

			Suspend = true;

			// The docked state must be saved before m_DockStyle changes, so that MakeDocked can
			// restore the row and position.
			this.m_DockedState.Save ();

			this.m_DockStyle = DockStyle.None;
			this.m_CommandLayout = CommandLayout.HorizontalWrapping;

			m_ShowGripper = false;
			m_HasCaption = true;

			AddCloseCommand();
			UpdateCommandsVisibility (false);

			// Removes the toolbar from its dock. The second argument is the negation of undocking.
			m_Manager.Toolbars.UndockToolbar(this, !undocking);

			NDockingToolbarForm form = 
				new NDockingToolbarForm (m_Manager.SchemaBasedControl.FindForm(), this);

			// Chooses the window location: first the saved floating bounds, unless this is a
			// drag-undock that should follow the cursor, then a non-empty FloatingLocation, and
			// otherwise the given point.
			if (m_FloatingState.HasSaved && !undocking)
				pt = m_FloatingState.Bounds.Location;
			else if (m_FloatingLocation != System.Drawing.Point.Empty)
				pt = m_FloatingLocation;
		
			form.Show(pt);
			ScaleMoveOffset (old);

			Suspend = false;
		}
		protected internal virtual void MakeDocked( bool restoreRow)
		{
			SizeF old = Size;

			// Saves the floating bounds so that the next MakeFloating reopens at the same place.
			// Parent must be the floating window here.
			m_FloatingState.Save ();

			NFloatingWindow form = Parent as NFloatingWindow;

			Nevron.Utility.NUser32.ShowWindow (form.Handle, 0);

			// The toolbar is removed before the window is disposed, so that it survives the
			// window's disposal.
			form.Controls.Remove (this);
			form.Dispose ();
	
			m_HasCaption = false;
			// Restores the saved docked state. If restoreRow is true, the saved row is used as
			// well.
			this.m_DockedState.Restore (restoreRow);

			RemoveCaptionCommands();
			ScaleMoveOffset (old);

		}
		protected internal virtual void DropOnDock(NToolbarDock dock)
		{
			if (m_Manager == null)
				return;

			// The cursor picks the target row: by Y on horizontal docks and by X on vertical ones.
			System.Drawing.Point pt = dock.PointToClient(Control.MousePosition);

			DockingToolbarRow row = null;
			switch (dock.Dock)
			{
				case DockStyle.Top:
				case DockStyle.Bottom:
					row = dock.GetRowAtY (pt.Y, true);
					break;
				case DockStyle.Left:
				case DockStyle.Right:
					row = dock.GetRowAtX (pt.X, true);
					break;
			}
			// With no row under the cursor, a new row is added. It starts at the last row's
			// location when the dock already has rows.
			if (row == null)
			{
				row = new DockingToolbarRow (dock);

				if (dock.Rows.Count > 0)
				{
					DockingToolbarRow last = (dock.Rows[dock.Rows.Count - 1]) as DockingToolbarRow;
					row.Bounds.Location = last.Bounds.Location;
				}
				dock.AddRow (row);
			}

			// The insert index is taken before docking, and after docking the toolbar is moved
			// within its row to that index.
			int rowIndex = row.GetInsertIndex ();
			m_DockStyle = dock.Dock;

			m_Manager.Toolbars.DockToolbar (dock, this, row, false);

			m_Row.MoveToolbar (this, rowIndex);
		}
		internal void UpdateRow(System.Drawing.Size old)
		{
			if (m_Row == null || m_DockStyle == DockStyle.None)
				return;

			bool diff = false;
			switch (m_Row.ToolbarDock.Dock)
			{
				case DockStyle.Top:
				case DockStyle.Bottom:
					// Only the thickness across the dock matters: height for top and bottom docks,
					// width for left and right docks.
					diff = (old.Height != this.Height);
					break;
				case DockStyle.Left:
				case DockStyle.Right:
					diff = (old.Width != this.Width);
					break;
			}
			if (!diff)
				return;	
				
			m_Row.ToolbarDock.UpdateRows (false);
		}
		internal void ScaleMoveOffset(SizeF old)
		{
			// Keeps the grab point at the same fraction of the toolbar. Example: offset (10,5) on
			// an old 100x20 toolbar that is now 200x40 gives fractions 0.1 and 0.25, so the offset
			// becomes (20,10). It is then clamped to 0..Width and 0..Height.
			float fX = m_MoveOffset.X;
			float fY = m_MoveOffset.Y;

			float fa = fX / old.Width;
			float fb = fY / old.Height;

			float tw = this.Width;
			float th = this.Height;

			float c = tw * fa;
			float d = th * fb;

			int iX = (int)System.Math.Floor(c);
			int iY = (int)System.Math.Floor(d);

			iX = System.Math.Min(this.Width, iX);
			iX = System.Math.Max(0, iX);
			
			iY = System.Math.Min(this.Height, iY);
			iY = System.Math.Max(0, iY);

			m_MoveOffset.X = iX;
			m_MoveOffset.Y = iY;
		}
		internal void UpdateCommandsVisibility(bool force)
		{
			// Re-applies each default-meaning command's stored visible flag, then lets the pendant
			// update to match.
			ArrayList alC = m_CommandCollection.GetCommands (CommandMeaning.Default, true);

			for (int i = 0; i < alC.Count; i++)
			{
				NCommand cmd = alC[i] as NCommand;
				cmd.SetVisibility (cmd.m_Properties.m_bVisible);
			}

			if (m_PendantCommand != null)
				m_PendantCommand.Update();
		}
		internal virtual void RemoveCaptionCommands()
		{
			for (int i = m_CommandCollection.Count - 1; i >= 0; i--)
			{
				NCommand command = m_CommandCollection[i];
				if (command.m_Meaning == CommandMeaning.Caption)
					command.Dispose ();
			}
		}
		internal virtual void AddCloseCommand()
		{
			// A close command is added only when there is a caption (floating) and hiding is
			// allowed. Clicking it goes through the Visible setter, which also hides the host
			// form.
			if (!m_HasCaption || !m_AllowHide)
				return;

			NCloseCommand command = new NCloseCommand();
			command.m_Properties.m_sText = "r";
			command.Click += new CommandEventHandler (OnCloseCommandClick);

			m_CommandCollection.Add (command);
		}
		private void OnCloseCommandClick(object sender, CommandEventArgs e)
		{
			Visible = false;
		}
		internal void SetBaseDock(System.Windows.Forms.DockStyle style)
		{
			base.Dock = style;
		}
		internal bool ProcessToolbarMnemonic(char ch)
		{
			return ProcessMnemonic (ch);
		}
		#endregion

		#region UpdateRegion

		protected internal virtual void UpdateRegion()
		{
			// A floating toolbar uses its full rectangle. A docked one uses a path with corners
			// cut by about 2 to 3 px.
			Rectangle rect = this.ClientRectangle;
			System.Drawing.Drawing2D.GraphicsPath path = new System.Drawing.Drawing2D.GraphicsPath ();

			if (m_DockStyle == DockStyle.None)
			{
				path.AddRectangle (rect);
				Region = new System.Drawing.Region(path);
				return;
			}

			switch (m_DockStyle)
			{
				case DockStyle.Top:
				case DockStyle.Bottom:
					path.AddLine (rect.Left, rect.Top + 2, rect.Left, rect.Bottom - 3);
					path.AddLine (rect.Left, rect.Bottom - 3, rect.Left+ 2, rect.Bottom);
					path.AddLine (rect.Left+ 2, rect.Bottom, rect.Right- 2, rect.Bottom);
					path.AddLine (rect.Right- 2, rect.Bottom, rect.Right, rect.Bottom- 3);
					path.AddLine (rect.Right, rect.Bottom- 2, rect.Right, rect.Top + 2);
					path.AddLine (rect.Right, rect.Top + 2, rect.Right - 1, rect.Top);
					path.AddLine (rect.Right - 1, rect.Top, rect.Left + 2, rect.Top);
					path.AddLine (rect.Left + 2, rect.Top, rect.Left, rect.Top + 2);
					break;
				case DockStyle.Left:
				case DockStyle.Right:
					path.AddLine (rect.Left, rect.Top + 2, rect.Left, rect.Bottom - 2);
					path.AddLine (rect.Left, rect.Bottom - 2, rect.Left+ 2, rect.Bottom);
					path.AddLine (rect.Left+ 2, rect.Bottom, rect.Right- 2, rect.Bottom);
					path.AddLine (rect.Right- 2, rect.Bottom, rect.Right, rect.Bottom- 2);
					path.AddLine (rect.Right, rect.Bottom- 2, rect.Right, rect.Top + 2);
					path.AddLine (rect.Right, rect.Top + 2, rect.Right - 2, rect.Top);
					path.AddLine (rect.Right - 1, rect.Top, rect.Left + 2, rect.Top);
					path.AddLine (rect.Left + 2, rect.Top, rect.Left, rect.Top + 2);
					break;
			}

			Region = new Region(path);
		}
		#endregion

		#region Internal Methods

		internal virtual void EnsurePendant()
		{
		}
		internal virtual void ClearPendant()
		{
		}
		internal virtual void UpdatePendant()
		{
			// Does nothing when there is no pendant or it is disabled. Otherwise it moves the
			// pendant back to the origin and rebuilds its path.
			if (m_PendantCommand == null || !m_HasPendant)
				return;

			m_PendantCommand.SetLocation(Point.Empty);
			m_PendantCommand.UpdatePath ();	
		}
		internal void ChangeDockStyle(DockStyle style)
		{
			DockStyle ds = style;

			// Fill is refused with a message box. None floats the toolbar if it can float. Each
			// edge is accepted only if that edge is allowed, and a refused edge leaves everything
			// unchanged.
			switch (ds)
			{
				case DockStyle.Fill:
					MessageBox.Show ("DockStyle.Fill is not accepted!");
					return;
				case DockStyle.None:
					if (!m_CanFloat)
						return;

					MakeFloating(Control.MousePosition, false);
					return;
				case DockStyle.Top:
					if (!m_CanDockTop)
						return;

					break;
				case DockStyle.Bottom:
					if (!m_CanDockBottom)
						return;

					break;
				case DockStyle.Left:
					if (!m_CanDockLeft)
						return;

					break;
				case DockStyle.Right:
					if (!m_CanDockRight)
						return;

					break;
			}

			// Whether the toolbar was floating is read before m_DockStyle is overwritten.
			bool bFloating = (m_DockStyle == DockStyle.None);
			m_DockStyle = style;

			// A toolbar not registered with the manager keeps only the new style, and no relayout
			// happens.
			if (m_Manager.Toolbars.IndexOf(this) == -1)
				return;

			if (bFloating)
			{
				this.MakeDocked (false);
				// The requested style is set again after MakeDocked, because restoring the saved
				// docked state could change it.
				m_DockStyle = style;
			}

			// Removing the toolbar and adding it back makes the manager place it on the new dock.
			m_Manager.Toolbars.Remove (this);	
			m_Manager.Toolbars.Add (this);
		}
		#endregion

		#region Browsable Properties

		[Browsable(false), DesignerSerializationVisibility (DesignerSerializationVisibility.Hidden)]
		public override bool AutoSize
		{
			get
			{
				// Always reports true, and assignments are ignored. The toolbar sizes itself
				// through SetSize.
				return true;
			}
			set
			{
				
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false), DesignerSerializationVisibility (DesignerSerializationVisibility.Hidden)]
		public override CommandLayout CommandLayout
		{
			get
			{
				return base.CommandLayout;
			}
			// Assignments are ignored. The layout changes only through SetLayout or the floating
			// and docking transitions.
			set
			{
				
			}
		}
		public bool Visible
		{
			get
			{
				return base.Visible;
			}
			set
			{
				// With no parent yet, only the control flag is set. Hiding first closes any open
				// drop-down.
				if (Parent == null)
				{
					base.Visible = value;
					return;
				}

				NCommand dropped;

				if (!value)
				{
					dropped = m_CommandCollection[CommandState.DroppedDown];
					if (dropped != null)
							ClearDropped(dropped);
				}

				switch (this.m_DockStyle)
				{
					case DockStyle.None:
						if (value)
						{
							// When floating, the host form is shown or hidden together with the
							// toolbar.
							if (Parent is NDockingToolbarForm)
							Nevron.Utility.NUser32.ShowWindow (Parent.Handle, 4);
						}
						else
						{
							if (Parent is NDockingToolbarForm)
								Parent.Hide();
						}

						base.Visible = value;
					return;
				}

				base.Visible = value;

				if (m_Row == null)
					return;

				// When docked, the dock re-lays its rows so that the rest of the row adjusts to
				// the shown or hidden toolbar.
				m_Row.ToolbarDock.UpdateRows(false);
			}
		}
		[DefaultValue(DockStyle.Top)]
		public override DockStyle Dock
		{
			get
			{
				return m_DockStyle;
			}
			set
			{
				// A toolbar that is not yet registered with the manager only stores the style.
				// Floating is ignored until the manager is initialized. Other changes go through
				// ChangeDockStyle.
				if (m_DockStyle == value)
					return;

				if (this.m_Manager == null || m_Manager.Toolbars.IndexOf (this) == -1)
				{
					m_DockStyle = value;
					return;
				}

				if (value == DockStyle.None && !this.m_Manager.IsInitialized)
					return;

				ChangeDockStyle(value);
			}
		}
		[Category("Nevron.DockingToolbar"), Description("Gets or sets a value indicating whether the toolbar has a special pendant command."), DefaultValue(true)]
		public virtual bool HasPendantCommand
		{
			get
			{
				return m_HasPendant;
			}
			set
			{
				// Turning the pendant on is downgraded to false when CanHavePendant says this
				// toolbar cannot have one.
				if (value)
					value = CanHavePendant ();

				m_HasPendant = value;

				if (m_PendantCommand != null)
					m_PendantCommand.Properties.Visible = m_HasPendant;

				UpdatePendant();
			}
		}
		[Description("Gets or sets the preffered location of the toolbar. During a layout operation the layout manager will always try to achieve each toolbar's default location."), Browsable(false)]
		public System.Drawing.Point DefaultLocation
		{
			get
			{
				return m_DefaultLocation;
			}
			set
			{
				m_DefaultLocation = value;
			}
		}
		[Browsable(false), DefaultValue(-1), Description("Gets or sets the row index at which the toolbar is located.")]
		public int RowIndex
		{
			get
			{
				// Returns -1 when the toolbar is not in a row, otherwise the row's position in its
				// dock.
				if (m_Row == null)
					return -1;

				return m_Row.ToolbarDock.Rows.IndexOf(m_Row);
			}
			set
			{
				// The value is always stored as the preferred index, even when a move is not
				// possible yet (negative, manager not initialized, or floating).
				m_PrefferedRowIndex = value;

				if (value < 0)
					return;

				if (this.m_Manager == null || !this.m_Manager.IsInitialized)
					return;

				if (RowIndex == value)
					return;

				if (m_Row == null || m_DockStyle == DockStyle.None)
					return;

				NToolbarDock dock = m_Row.ToolbarDock;
				value = System.Math.Max(0, value);

				DockingToolbarRow row;
				// An index past the last row appends exactly one new row. Example: with 2 rows,
				// value 5 puts the toolbar on a new row at index 2.
				bool addRow = value > dock.Rows.Count - 1;

				if (addRow)
				{
					row = new DockingToolbarRow (dock);
					dock.AddRow (row);
				}
				else
				{
					row = dock.Rows[value] as DockingToolbarRow;
					if (row == m_Row)
						return;

					// If either row is fixed, the two rows swap places and the toolbar is not
					// moved between them.
					if (this.m_Row.IsFixed || row.IsFixed)
					{
						dock.SwapRows (m_Row, row);
						return;
					}
				}

				m_Row.RemoveToolbar (this, false);

				row.AddToolbar (this);
				dock.UpdateRows(false); 
			}
		}
		[Browsable(false), DefaultValue(-1), Description("Gets or sets the zero-based index of the preffered row(column) on which the toolbar is to be located.")]
		public int PrefferedRowIndex
		{
			get
			{
				return m_PrefferedRowIndex;
			}
			set
			{
				if (this.m_PrefferedRowIndex == value)
					return;

				m_PrefferedRowIndex = value;
			}
		}
		[DefaultValue(true), Category("Nevron.DockingToolbar"), Description("Gets or sets a value whether the toolbar can be hidden either by pressing the \"Close\" command in floating state or by unchecking the toolbar from the editor.")]
		public bool AllowHide
		{
			get
			{
				return m_AllowHide;
			}
			set
			{
				m_AllowHide = value;
			}
		}
		[DefaultValue(true), Category("Nevron.DockingToolbar"), Description("Gets or sets a value whether the toolbar can be deleted at run-time.")]
		public bool AllowDelete
		{
			get
			{
				return m_AllowDelete;
			}
			set
			{
				m_AllowDelete = value;
			}
		}
		[DefaultValue(true), Category("Nevron.DockingToolbar"), Description("Gets or sets a value whether the toolbar can be renamed at run-time.")]
		public bool AllowRename
		{
			get
			{
				return m_AllowRename;
			}
			set
			{
				m_AllowRename = value;
			}
		}
		[Category("Nevron.DockingToolbar"), Description("Gets or sets the preffered location to use when the toolbar will float for the first time.")]
		public Point FloatingLocation
		{
			get
			{
				// While floating, this returns the live position of the host window, not the
				// stored value.
				if (m_DockStyle == DockStyle.None && Parent != null)
					return this.Parent.Location;

				return m_FloatingLocation;
			}
			set
			{
				m_FloatingLocation = value;
			}
		}
		private bool ShouldSerializeFloatingLocation()
		{
			// Always persisted while floating. When docked, it is persisted only if a location was
			// set (non-empty).
			if (m_DockStyle == DockStyle.None)
				return true;

			return m_FloatingLocation != Point.Empty;
		}
		[Category("Nevron.DockingToolbar"), Description("Gets or sets the preffered size to use when the toolbar will float for the first time.")]
		public Size FloatingSize
		{
			get
			{
				// While floating, this returns the current size, not the stored value.
				if (m_DockStyle == DockStyle.None)
					return Size;

				return m_FloatingSize;
			}
			set
			{
				m_FloatingSize = value;
			}
		}
		private bool ShouldSerializeFloatingSize()
		{
			if (m_DockStyle == DockStyle.None)
				return true;

			return (m_FloatingSize != Size.Empty);
		}

		#endregion

		#region Fields

		/// <summary>
		/// The row that holds the toolbar while docked. It is null before docking, and RowIndex
		/// reports -1 then.
		/// </summary>
		[NonSerializedAttribute()]
		internal DockingToolbarRow m_Row;
		
		[NonSerializedAttribute()]
		internal int m_PrefferedRowIndex;

		internal NShortcut m_Shortcut;
		internal System.Drawing.Point m_FloatingLocation;
		internal System.Drawing.Size m_FloatingSize;

		internal bool m_Reserved;
		internal bool m_IsGripperMove;

		internal bool m_CanFloat;
		internal bool m_CanDock;
		internal bool m_CanDockLeft;
		internal bool m_CanDockRight;
		internal bool m_CanDockTop;
		internal bool m_CanDockBottom;

		internal bool m_CanMove;

		internal bool m_AllowHide;
		internal bool m_AllowDelete;
		internal bool m_AllowRename;

		internal bool m_HasGripper;

		/// <summary>
		/// None means floating in its own window. Any other value is the dock edge.
		/// </summary>
		internal DockStyle m_DockStyle;

		/// <summary>
		/// Save and restore objects that hold the docked and floating positions across state
		/// changes.
		/// </summary>
		internal NDockedStateBehavior m_DockedState;
		internal NFloatingStateBehavior m_FloatingState;

		/// <summary>The size the toolbar takes with all its commands shown (set by SetSize).</summary>
		internal System.Drawing.Size m_OldSize;
		internal System.Drawing.Point m_DefaultLocation;
		/// <summary>
		/// Grab point inside the toolbar, relative to its top-left corner, recorded by BeginMove
		/// and rescaled by ScaleMoveOffset.
		/// </summary>
		internal System.Drawing.Point m_MoveOffset;
		#endregion
	}
	#endregion
}
