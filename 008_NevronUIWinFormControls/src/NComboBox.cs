using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region NComboBoxData
#if NComboBoxData_InNComboBox // a second copy: the built one is NComboBoxData.cs

	/// <summary>
	/// NComboBox data object.
	/// </summary>
	internal class NComboBoxData : NControlData
	{
		#region Constructors

		public NComboBoxData()
		{

		}

		#endregion

		public NComboBox ComboBox
		{
			get
			{
				return (NComboBox)Control;
			}
			set
			{
				Control = value;
			}
		}
	}
#endif

	#endregion

	#region NComboBox

	/// <summary>
	/// Summary description for NComboBox.
	/// </summary>
	[Designer(typeof(NComboBoxDesigner))]
	[DefaultProperty("Items")]
	[DefaultEvent("SelectedIndexChanged")]
	[ToolboxBitmap(typeof(NComboBox), "Resources.ToolboxBitmaps.NComboBox.bmp")]
	[LicenseProvider(typeof(NLicenseProvider))]
	public partial class NComboBox : NInteractiveControl, INHookProvider, INImageListProvider, INSerializable
	{
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NComboBox() 
		{
			// Validate the license
			#region Script
			NUIManager.ValidateLicense(GetType(), EditionType.DevelopmentLicense);
			#endregion

			this.Size = new Size(100, 22);
			this.m_iVisibleItemCount = 8;
			this.m_iDropDownWidth = 0;
			this.m_bEditable = false;
			this.m_bInteractiveBorder = false;
			this.m_bIncrementalSearch = true;
			this.m_iArrowWidth = SystemInformation.VerticalScrollBarWidth;

			this.BackColor = SystemColors.Window;

			this.m_List = this.CreateListCore();
			this.m_ListProperties = new NListBoxProperties(this.m_List);
			this.m_Hook = this.CreateHookCore();
		}

		#endregion

		#region Events

		/// <summary>
		/// Occurs when the NComboBox is about to display its drop-down part.
		/// </summary>
		[Category("Nevron.ComboBox"), Description("Occurs when the NComboBox is about to display its drop-down part.")]
		public event EventHandler BeforeDrop 
		{
			add
			{
				Events.AddHandler(s_BeforeDropEventKey, value);
			}
			remove
			{
				Events.RemoveHandler(s_BeforeDropEventKey, value);
			}
		}
		/// <summary>
		/// Occurs when the NComboBox has opened its drop-down part.
		/// </summary>
		[Category("Nevron.ComboBox"), Description("Occurs when the NComboBox has opened its drop-down part.")]
		public event EventHandler AfterDrop 
		{
			add
			{
				Events.AddHandler(s_AfterDropEventKey, value);
			}
			remove
			{
				Events.RemoveHandler(s_AfterDropEventKey, value);
			}
		}
		/// <summary>
		/// Occurs when the NComboBox has closed its drop-down part.
		/// </summary>
		[Category("Nevron.ComboBox"), Description("Occurs when the NComboBox has closed its drop-down part.")]
		public event EventHandler CloseDrop 
		{
			add
			{
				Events.AddHandler(s_CloseDropEventKey, value);
			}
			remove
			{
				Events.RemoveHandler(s_CloseDropEventKey, value);
			}
		}
		/// <summary>
		/// Occurs when the selected index in the NComboBox has changed.
		/// </summary>
		[Category("Nevron.ComboBox"), Description("Occurs when the selected index in the NComboBox has changed.")]
		public event EventHandler SelectedIndexChanged
		{
			add
			{
				Events.AddHandler(s_SelectedIndexChangedEventKey, value);
			}
			remove
			{
				Events.RemoveHandler(s_SelectedIndexChangedEventKey, value);
			}
		}

		#endregion

		#region UpdateFrom
		/// <summary>
		/// Updates the object with the passed in object.
		/// </summary>
		public override void UpdateFrom(object from)
		{
			base.UpdateFrom(from);

			NComboBox cb = from as NComboBox;
			this.InitFromCombo(cb);
			// cb is used without a null check: passing anything but an NComboBox throws here or
			// inside InitFromCombo.
			SelectedIndex = cb.SelectedIndex;
		}
		#endregion

		#region ApplyPalette
		/// <summary>
		/// Applies the specified NPalette to the control
		/// </summary>
		/// <param name="palette">NPalette object to apply</param>
		public override void ApplyPalette(NPalette palette)
		{
			base.ApplyPalette(palette);

			this.m_List.ApplyPalette(palette);

			this.UpdateColors();
		}
		#endregion

		#region SetState
		/// <summary>
		/// Sets the state of the NInteractive object.
		/// </summary>
		/// <param name="state">One of the available States</param>
		protected internal override void SetState(InteractiveState state)
		{
			Point pos = PointToClient(Control.MousePosition);

			switch (state)
			{
				case InteractiveState.Default:

					// Default is shown as Hovered while the control has focus or the mouse is over
					// it, so losing hover does not drop the highlight of a focused combo.
					if (this.ContainsFocus || this.ClientRectangle.Contains(pos))
					{
						state = InteractiveState.Hovered;
					}

					break;
			}

			this.m_State = state;
			Refresh();
		}
		#endregion

		#region Disposing
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The flag is set first, so handlers fired during the base disposal below see the
			// control as disposed and return early.
			this.m_bDisposed = true;

			// dispose stuff
			if (disposing)
			{
				// Inside the loop, ExitLoop ends the message loop and closes the popup. Outside
				// it, the hook is only detached.
				if (this.m_bInLoop)
				{
					this.ExitLoop();
				}
				else if (this.m_Hook != null)
				{
					this.m_Hook.RemoveSelf();
					this.m_Hook.UnhookAll();
				}

				this.m_SelectedItem = null;

				if (this.m_List != null)
				{
					this.m_List.Dispose();
				}
			}

			base.Dispose (disposing);
		}
		#endregion

		#region DefaultSize
		/// <summary>
		/// Gets the default size of the control.
		/// </summary>
		protected override Size DefaultSize
		{
			get 
			{
				return new Size(100, 22);
			}
		}
		#endregion

		#region Control event handlers

		/// <summary>
		/// Raises the EnabledChanged event.
		/// </summary>
		protected override void OnEnabledChanged(EventArgs e)
		{
			if (this.m_bDisposed)
			{
				// if disposed, just return
				base.OnEnabledChanged(e);
				return;
			}

			#region Script
			this.m_List.Enabled = this.Enabled;
			this.UpdateColors();

			base.OnEnabledChanged (e);
			#endregion
		}

		/// <summary>
		/// Raises the HandleCreated event.
		/// </summary>
		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated (e);

			// The list gets its handle together with the combo, so it can receive forwarded
			// messages before it is first shown.
			if (this.m_List.Handle == IntPtr.Zero)
			{
				this.m_List.CreateHandleInternal();
			}
		}

		/// <summary>
		/// Raises the HandleDestroyed event.
		/// </summary>
		protected override void OnHandleDestroyed(EventArgs e)
		{
			if (!this.m_List.m_bDisposed)
			{
				this.m_List.DestroyHandleInternal();
			}
			base.OnHandleDestroyed (e);
		}

		/// <summary>
		/// This member overrides Control.IsInputKey(Keys).
		/// </summary>
		protected override bool IsInputKey(Keys keyData)
		{
			#region Script
			if (keyData == Keys.Down ||
				keyData == Keys.Up ||
				keyData == Keys.Return)
			{
				return true;
			}

			return base.IsInputKey (keyData);
			#endregion
		}

		/// <summary>
		/// Paints the drop-down button and the text of the selected item.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e)
		{
			if (this.m_bDisposed)
			{
				// if disposed, just return
				return;
			}

			#region Script
			NComboBoxRenderer renderer = this.m_List.m_Renderer as NComboBoxRenderer;
			renderer.DrawButton(e.Graphics, this.GetArrowRect());

			if (this.m_EditControl != null)
			{
				return;
			}

			renderer.DrawText(e.Graphics);
			#endregion
		}

		/// <summary>
		/// Paints the background and the border of the control.
		/// </summary>
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			if (this.m_bDisposed)
			{
				// if disposed, just return
				return;
			}

			#region Script
			base.OnPaintBackground(e);

			NComboBoxRenderer renderer = this.m_List.m_Renderer as NComboBoxRenderer;
			renderer.DrawComboBorder(e.Graphics);
			#endregion
		}

		/// <summary>
		/// Raises the BackColorChanged event.
		/// </summary>
		protected override void OnBackColorChanged(EventArgs e)
		{
			base.OnBackColorChanged(e);

			if (this.m_bDisposed)
			{
				// if disposed, just return
				return;
			}

			if (this.m_EditControl != null)
			{
				this.m_EditControl.BackColor = this.BackColor;
			}
		}

		/// <summary>
		/// Raises the Resize event.
		/// </summary>
		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);

			if (this.m_bDisposed)
			{
				// if disposed, just return
				return;
			}

			#region Script
			// With no explicit drop-down width, the list follows the control width minus 4.
			// Example: a 100-wide combo gives a 96-wide list.
			if (this.m_iDropDownWidth <= 0 && this.m_List != null)
			{
				this.m_List.Width = this.Width - 4;
			}

			if (!this.m_bEditable || this.m_EditControl == null)
			{
				return;
			}

			Rectangle arrowRect = this.GetArrowRect();

			// The edit box fills the space left of the arrow. Example: arrow Left 81 gives width
			// 76 starting at x = 3.
			this.m_EditControl.Width = arrowRect.Left - 5;
			this.m_EditControl.Location = new Point(3, 3);
			#endregion
		}

		/// <summary>
		/// Raises the MouseDown event.
		/// </summary>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);

			if (e.Button != MouseButtons.Left || this.m_bDisposed)
			{
				return;
			}

			#region Script
			// A click while the drop-down is open does not reopen it; it only returns focus to the
			// edit box. Closing happens on the following mouse-up through m_bVKFocused.
			if (this.m_bVKEscape)
			{
				if (this.m_EditControl != null && !this.m_EditControl.Focused)
				{
					this.m_EditControl.Focus();
				}
				return;
			}

			Rectangle arrowRect = this.GetArrowRect();
			bool bOverArrow = arrowRect.Contains(new Point(e.X, e.Y));

			if (this.m_bEditable && this.m_EditControl != null)
			{
				// In editable mode, a click on the text area only focuses the edit box; the list
				// opens only from the arrow, or once the edit box already has focus.
				if (!bOverArrow && !this.m_EditControl.Focused)
				{
					this.m_EditControl.Focus();
					return;
				}
			}
			else if (this.m_bIncrementalSearch)
			{
				this.Focus();
			}

			// An empty list never enters the loop, so no hook or popup is set up for nothing to
			// show.
			if (this.m_List.Items.Count == 0)
			{
				return;
			}

			// m_bSelectValue asks EnterLoop to open the drop-down; OnDropDown clears it again.
			this.m_bSelectValue = true;
			this.EnterLoop();
			#endregion
		}

		/// <summary>
		/// Raises the MouseUp event.
		/// </summary>
		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);

			if (this.m_bDisposed)
			{
				// if disposed, just return
				return;
			}

			// The first mouse-up after opening only arms m_bVKFocused. The second mouse-up, after
			// the opening click, ends the loop. Example: press opens, release arms, next click's
			// release closes.
			if (this.m_bVKFocused)
			{
				this.ExitLoop();
				return;
			}

			if (this.m_bVKEscape)
			{
				this.m_bVKFocused = true;
			}
		}

		/// <summary>
		/// Raises the MouseEnter event.
		/// </summary>
		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);

			if (this.m_bDisposed)
			{
				// if disposed, just return
				return;
			}

			if (!this.m_bVKEscape)
			{
				this.SetState(InteractiveState.Hovered);
			}
		}

		/// <summary>
		/// Raises the MouseLeave event.
		/// </summary>
		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);

			if (this.m_bDisposed)
			{
				// if disposed, just return
				return;
			}

			if (this.m_bVKEscape || this.ContainsFocus)
			{
				return;
			}

			this.SetState(InteractiveState.Default);
		}

		/// <summary>
		/// Selects the next or the previous item when the mouse wheel is rotated.
		/// </summary>
		protected override void OnMouseWheel(MouseEventArgs e)
		{
			base.OnMouseWheel(e);

			if (this.Items.Count == 0)
			{
				return;
			}

			int iIndex = this.SelectedIndex;
			// A negative delta (wheel toward the user) moves down one item, a positive one moves
			// up, one step per message. The result is clamped to 0 through Count - 1. Example:
			// index -1 with a positive delta becomes -2 and is clamped to 0.
			iIndex = e.Delta < 0 ? iIndex + 1 : iIndex - 1;
			iIndex = Math.Max(0, iIndex);
			iIndex = Math.Min(iIndex, this.Items.Count - 1);

			if (iIndex != this.SelectedIndex)
			{
				this.SelectedIndex = iIndex;
			}
		}

		/// <summary>
		/// Raises the Enter event.
		/// </summary>
		protected override void OnEnter(EventArgs e)
		{
			base.OnEnter(e);

			if (this.m_bEditable)
			{
				// While the editable combo holds focus, it leaves the tab order so Shift+Tab from
				// the edit box does not land on the combo itself; OnLeave restores it.
				this.TabStop = false;
			}
		}

		/// <summary>
		/// Raises the Leave event.
		/// </summary>
		protected override void OnLeave(EventArgs e)
		{
			base.OnLeave(e);

			if (this.m_bEditable)
			{
				this.TabStop = true;
			}
		}

		/// <summary>
		/// Raises the KeyDown event.
		/// </summary>
		protected override void OnKeyDown(KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Escape && this.m_bVKEscape)
			{
				this.ExitLoop();
			}

			base.OnKeyDown(e);
		}

		/// <summary>
		/// Raises the GotFocus event.
		/// </summary>
		protected override void OnGotFocus(EventArgs e)
		{
			base.OnGotFocus(e);

			if (this.m_bVKEscape)
			{
				return;
			}

			this.SetState(InteractiveState.Hovered);

			if (this.m_EditControl != null)
			{
				this.m_EditControl.Focus();
			}
		}

		/// <summary>
		/// Raises the LostFocus event.
		/// </summary>
		protected override void OnLostFocus(EventArgs e)
		{
			base.OnLostFocus(e);

			if (this.m_bDisposed)
			{
				// if disposed, just return
				return;
			}

			if (this.m_bVKEscape)
			{
				return;
			}

			Point pos = this.PointToClient(Control.MousePosition);

			if (this.ClientRectangle.Contains(pos))
			{
				this.SetState(InteractiveState.Hovered);
				return;
			}

			this.SetState(InteractiveState.Default);
		}

		/// <summary>
		/// Processes the windows messages of the control.
		/// </summary>
		protected override void WndProc(ref Message m)
		{
			if (this.m_bDisposed)
			{
				base.WndProc(ref m);
				return;
			}

			#region Script
			switch (m.Msg)
			{
				case WM_NCDESTROY:
					// The list handle is destroyed together with this window's non-client
					// destruction, unless the list was already disposed.
					if (!this.m_List.m_bDisposed)
					{
						this.m_List.DestroyHandleInternal();
					}
					base.WndProc(ref m);
					return;

				case WM_MOUSEWHEEL:
					// While the drop-down is shown the wheel scrolls the list
					if (this.m_bVKEscape)
					{
						NUser32.SendMessage(this.m_List.Handle, m.Msg, m.WParam, m.LParam);
						return;
					}
					base.WndProc(ref m);
					return;

				case WM_KEYDOWN:
					// Up, Down and Return are consumed here and never reach base processing;
					// IsInputKey marks them as input keys so they arrive as WM_KEYDOWN.
					switch (m.WParam.ToInt32())
					{
						case (int)Keys.Up:
						case (int)Keys.Down:
							this.OnVKArrow(m);
							return;

						case (int)Keys.Return:
							this.OnVKReturn();
							return;
					}
					break;
			}

			base.WndProc(ref m);
			#endregion
		}
		#endregion

		#region Blocking Methods

		/// <summary>
		/// Blocks the interaction with the combo and displays its dropdown.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void EnterLoop()
		{
			if (this.m_bDisposed)
			{
				// if disposed, just return
				return;
			}
			if (this.m_bInLoop)
			{
				return;
			}
			#region Script
			// When AcceptTextChangeOnReturnOnly is true, m_bKeepText starts false, so closing the
			// drop-down without Return or a selection undoes the typed text in ExitLoop.
			this.m_bKeepText = !m_bAcceptChangeOnReturnOnly;
			// m_bInLoop is set before OnDropDown runs, because OnDropDown calls EnterLoop itself
			// when the flag is clear; setting it later would enter the loop twice.
			this.m_bInLoop = true;

			if (this.m_bSelectValue)
			{
				this.OnDropDown();
			}

			// The hook is installed and the blocking message loop is started last;
			// BeginMessageLoop does not return until EndMessageLoop is called from ExitLoop.
			this.m_Hook.WndProcHook();
			this.m_Hook.BeginMessageLoop();
			#endregion
		}

		/// <summary>
		/// Ends the dropdown mode of the control.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void ExitLoop()
		{
			#region Script
			if (!this.m_bInLoop)
			{
				return;
			}
			// The flag is cleared before the drop-down closes and the loop ends, so a re-entrant
			// ExitLoop from a close handler or a focus change returns at once.
			this.m_bInLoop = false;
			this.m_bVKArrow = false; 

			this.OnCloseDropDown();
 
			this.m_Hook.EndMessageLoop();

			// m_bKeepText is false only when the loop began with AcceptTextChangeOnReturnOnly set,
			// or after Escape; Return sets it back to true before the loop ends.
			if (!this.m_bKeepText)
			{
				// reset the text to the original value 
				if (this.m_EditControl != null)
				{
					this.m_EditControl.UndoText();
				}
			}
        
			this.SetState(InteractiveState.Default);
			#endregion
		}

		/// <summary>
		/// Gets a value indicating whether this object is in dropdown mode.
		/// </summary>
		[Browsable(false)]
		public bool LoopEntered
		{
			get
			{
				return this.m_bInLoop;
			}
		}

		/// <summary>
		/// Gets the message hook object.
		/// </summary>
		[Browsable(false)]
		public INHook Hook
		{
			get
			{
				return this.m_Hook;
			}
		}
		#endregion

		#region ImageList

		/// <summary>
		/// Gets or sets the ImageList for the NComboBox object.
		/// </summary>
		[Category("Nevron.ComboBox"), Description("Gets or sets the ImageList for the NComboBox object."), DefaultValue(null)]
		[TypeConverter(typeof(ReferenceConverter))]
		public ImageList ImageList
		{
			get
			{
				return this.m_List.ImageList;
			}
			set
			{
				#region Script
				this.m_List.ImageList = value;
				Refresh();
				#endregion
			}
		}

		#endregion

		#region INSerializable Members

		/// <summary>
		/// Called after an NSerializable object has been constructed and all its
		/// properties have been initialized.
		/// </summary>
		/// <returns>An object of type NSerializationData.</returns>
		public virtual NSerializationData GetSerializationData()
		{
			#region Script
			NComboBoxData data = new NComboBoxData();
			
			data.ComboBox = this;

			return data;
			#endregion
		}

		#endregion

		#region Init

		/// <summary>
		/// Initializes the object from another NComboBox object.
		/// </summary>
		public virtual void InitFromCombo(NComboBox cb)
		{
			if (this.m_bDisposed || cb.m_bDisposed)
			{
				// if disposed, just return
				return;
			}
			#region Script
			this.m_List.UpdateFrom(cb.m_List);

			this.m_iDropDownWidth = cb.m_iDropDownWidth;
			this.Editable= cb.m_bEditable;
			this.ImageList = cb.ImageList;

			if (this.m_bEditable && this.m_EditControl != null)
			{
				// This assumes the source combo also has an edit box when this one is editable.
				this.m_EditControl.Text = cb.m_EditControl.Text;
			}

			int iIndex = cb.m_List.SelectedIndex;
			if (iIndex != -1)
			{
				// The index from the source list is applied to this list's items, relying on
				// UpdateFrom above having copied them in the same order.
				m_SelectedItem = m_List.Items[iIndex];
			}

			Refresh();
			#endregion
		}

		#endregion

		#region Painting

		#region PaintControl
		/// <summary>
		/// draw the text for the control and the drop-down button
		/// </summary>
		public virtual void PaintControl(Graphics g, Rectangle bounds, bool enabled)
		{
			if (this.m_bDisposed)
			{
				// if disposed, just return
				return;
			}
			#region Script
			NComboBoxRenderer renderer = this.m_List.m_Renderer as NComboBoxRenderer;

			renderer.m_Brush.Color = enabled ? BackColor : SystemColors.Control;
			g.FillRectangle(renderer.m_Brush, bounds);

			if(this.m_State == InteractiveState.Hovered)
			{
				renderer.m_Pen.Color = enabled ? renderer.m_Palette.m_ColorTable.m_RecordBorder.Color : SystemColors.ControlDark;
				g.DrawRectangle(renderer.m_Pen, bounds);
			}
			else
			{
				Rectangle rectInter = bounds;
				renderer.m_Pen.Color = enabled ? renderer.m_Palette.m_ColorTable.m_ComboBorder.Color : SystemColors.ControlDark;
				g.DrawRectangle(renderer.m_Pen, rectInter);
			}

			int iArrowWidth = SystemInformation.VerticalScrollBarWidth;
			Color clr = renderer.m_Palette.m_ColorTable.m_WindowText.Color;
			renderer.m_Brush.Color = enabled ? clr : NColorHelper.IncreaseBrightness(clr, -100);

			// The button sits flush at the right of bounds, one system scroll-bar width wide, and
			// skips the top pixel.
			Rectangle rectangle = new Rectangle(bounds.Right - iArrowWidth, bounds.Top + 1, iArrowWidth, bounds.Height - 1);
			
			if (enabled)
			{
				renderer.DrawButton(g, rectangle);
			}
			else
			{
				if ( renderer.m_Palette.BlendStyle == BlendStyle.OfficeXP &&
					renderer.m_Palette.m_ThemeEnabled)
				{
					#region vb.net
					rectangle.Inflate(-1, -1);
					NUxTheme.DrawThemeBackground(WindowClass.Combo, g, 1, 4, rectangle);
					#endregion
				}
				else
				{
					g.DrawString("6", renderer.m_ArrowFont, renderer.m_Brush, rectangle, renderer.m_ArrowFormat);
				}
			}
			#endregion
		}
		#endregion

		#endregion

		#region Fill methods

		/// <summary>
		/// Fills the items from the members of the specified enumeration.
		/// </summary>
		public virtual void FillFromEnum(Type enumType, bool spacesBeforeUppers)
		{
			this.m_List.FillFromEnum(enumType, spacesBeforeUppers);
		}

		/// <summary>
		/// Fills the items from the members of the specified enumeration.
		/// </summary>
		public virtual void FillFromEnum(Type enumType)
		{
			this.m_List.FillFromEnum(enumType, false);
		}

		/// <summary>
		/// Uses the texts of the items as auto complete source of the edit control.
		/// </summary>
		public void SetItemsAsAutoCompleteSource()
		{
			TextBox editControl = this.EditControl;
			if (editControl == null)
			{
				return;
			}

			NListBoxItemCollection items = this.Items;
			int iCount = items.Count;
			string[] texts = new string[iCount];

			for (int i = 0; i < iCount; i++)
			{
				texts[i] = items[i].Text;
			}

			// A snapshot is taken: items added later are not picked up until this method is called
			// again.
			AutoCompleteStringCollection source = new AutoCompleteStringCollection();
			source.AddRange(texts);

			editControl.AutoCompleteSource = AutoCompleteSource.CustomSource;
			editControl.AutoCompleteCustomSource = source;
		}

		#endregion

		#region Create methods

		#region CreateListCore
		protected virtual NComboBoxList CreateListCore()
		{
			return new NComboBoxList(this);
		}
		#endregion

		#region CreateHookCore
		protected virtual INHook CreateHookCore()
		{
			return new NComboBoxHook(this);
		}
		#endregion

		#region CreateEditControl
		/// <summary>
		/// Creates an edit buddy control.
		/// </summary>
		/// <returns>The newly created control.</returns>
		protected virtual TextBox CreateEditControl()
		{
			// By default create an NEditbox
			NEditbox editBox = new NEditbox(this);
			
			editBox.Text = this.Text;
			editBox.TabIndex = 0;

			Rectangle arrowRect = this.GetArrowRect();

			editBox.Width = arrowRect.Left - 6;
			editBox.Location = new Point(3, 3);
			editBox.BackColor = this.BackColor;
			
			// Copy the data from the currently selected item (if such)
			// into the new edit control
			if (this.m_SelectedItem != null)
			{
				editBox.Text = this.m_SelectedItem.Text;
			}

			#region vb.net
			this.Invalidate(true);
			#endregion

			// return the newly created item
			return editBox;
		}
		#endregion

		#endregion

		#region NComboBox Methods

		#region OnEditChange
		/// <summary>
		/// Overridable. See public OnTextChanged.
		/// </summary>
		protected internal virtual void OnTextChangedInternal()
		{
			this.OnTextChanged(EventArgs.Empty);
		}
		#endregion

		#region OnEditBoxMessage
		/// <summary>
		/// When passing a message via a hook a window will redirect this message to its
		/// buddy. That's why we have to send the message to the combobox via a hook.
		/// </summary>
		protected internal virtual bool OnEditBoxMessage(ref Message m)
		{
			#region Script
			if (this.m_bDisposed)
			{
				// if disposed, just return
				return false;
			}

			switch (m.Msg)
			{
				case WM_KEYDOWN:
					switch ((int)m.WParam)
					{
						case (int)Keys.Tab:
							// Tab is consumed only when the edit box accepts tabs; otherwise
							// returning false lets normal focus navigation happen.
							return this.m_EditControl.AcceptsTab;

						case (int)Keys.Return:
							// m_bAfterReturn is set before OnVKReturn, so the edit box can tell
							// that the text change it sees came from Return.
							this.m_EditControl.m_bAfterReturn = true;
							this.OnVKReturn();
							return true;

						case (int)Keys.Up:
						case (int)Keys.Down:
							OnVKArrow(m);
							return true;

						case (int)Keys.Escape:
							this.OnVKEscape();
							return true;
					}

					return false;

				// Redirect to the combo box
				case WM_MOUSEWHEEL:
                
					// We must pass the mouse wheel to the combobox
					NUser32.SendMessage(this.Handle, m.Msg, m.WParam, m.LParam);                
					return true;

				case WM_MOUSELEAVE:
					{
						#region vb.net
						// While the drop-down is open, the pressed look is kept; the hover state
						// is re-evaluated only when closed.
						if (m_bVKEscape) 
						{
							return false;
						}

						// Is the mouse over us (so we can be highlighted)?
						Point ptMouse = this.PointToClient(Control.MousePosition);
						Rectangle rectBounds = this.ClientRectangle;

						SetState(rectBounds.Contains(ptMouse) ? InteractiveState.Hovered : InteractiveState.Default);

						return false;
						#endregion
					}
			}
			#endregion

			return false;
		}
		#endregion

		#region CalculateListboxSize
		/// <summary>
		/// Calculates the size of the listbox.
		/// </summary>
		/// <returns>The calculated size.</returns>
		protected internal virtual Size CalculateListboxSize()
		{
			#region Script
			// The calculated height of the drop-down.
			int iHeight = Math.Min(m_iVisibleItemCount, this.m_List.Items.Count);

			// The width should be at least and might be bigger or smaller, if specified
			int iWidth = m_iDropDownWidth;

			// Zero means "match the combo". Unlike OnResize, which tests <= 0, a negative value is
			// passed through unchanged.
			if (iWidth == 0)
			{
				iWidth = this.Width;
			}

			// The height is visible rows times item height plus a border margin on both sides,
			// plus a horizontal scroll bar if shown. Example: 8 of 20 items at 16 px with margin 1
			// gives 130.
			int iResultingHeight = iHeight * this.m_List.ItemHeight + 2 * this.m_List.Border.BorderWidth;
			if (this.m_List.HorizontalScrollbar)
			{
				iResultingHeight += SystemInformation.HorizontalScrollBarHeight;
			}

			// Calc the drop-down size
			return new Size(iWidth, iResultingHeight);
			#endregion
		}
		#endregion

		#region OnSelectedIndexChanged
		/// <summary>
		/// Overriden. See public SelectedIndexChanged.
		/// </summary>
		protected internal virtual void OnSelectedIndexChanged()
		{
			#region Script
			int iIndex = this.m_List.SelectedIndex;

			#region vb.net
			EventHandler handler = (EventHandler)Events[s_SelectedIndexChangedEventKey];
			#endregion

			// With no selection the stored item is cleared but Text is left as is.
			// SelectedIndexChanged is raised with null arguments on both paths.
			if (iIndex == -1)
			{
				this.m_SelectedItem = null;
				#region vb.net
				this.Invalidate(true);
				#endregion

				if (handler != null)
				{
					handler(this, null);
				}
				return;
			}

			this.m_SelectedItem = this.m_List.Items[iIndex];
			// Setting Text here goes back through the Text setter, which re-finds the item by
			// exact text or updates the edit box.
			this.Text = this.m_SelectedItem.Text;

			#region vb.net
			this.Invalidate(true);
			#endregion

			if (handler != null)
			{
				handler(this, null);
			}
			#endregion
		}
		#endregion

		#region GetArrowRect
		/// <summary>
		/// Gets the rectagle of the drop-down button.
		/// </summary>
		/// <returns>Rectangle representing the size of the button.</returns>
		protected internal virtual Rectangle GetArrowRect()
		{
			Rectangle rect = Rectangle.Empty;

			#region Script
			NPalette palette = this.m_List.m_Renderer.m_Palette;
			if ( palette.BlendStyle == BlendStyle.OfficeXP &&
				palette.m_ThemeEnabled == false)
			{
				// Office XP without theme colors gives the button a 2-pixel inset; other styles
				// use 1. Both use the shared static ArrowWidth, not m_iArrowWidth.
				rect = new Rectangle(Width - ArrowWidth - 2, 2, ArrowWidth, Height - 4);
			}
			else
			{
				rect = new Rectangle(Width - ArrowWidth - 1, 1, ArrowWidth, Height - 2);
			}
			#endregion

			return rect;
		}
		#endregion

		#region GetItemRect
		/// <summary>
		/// Returns the TextBox rect
		/// </summary>
		protected internal virtual Rectangle GetItemRect()
		{
			Rectangle r = GetArrowRect();

			#region Script
			NPalette palette = this.m_List.m_Renderer.m_Palette;
			if ( palette.BlendStyle == BlendStyle.OfficeXP &&
				palette.m_ThemeEnabled == false)
			{
				#region vb.net
				// The text area uses a 3-pixel inset in Office XP without theme colors and 2
				// otherwise, ending just left of the arrow.
				return new Rectangle(3, 3, r.Left - 6, Height - 6);
				#endregion
			}
			else
			{
				return new Rectangle(2, 2, r.Left - 4, Height - 4);
			}
			#endregion
		}
		#endregion

		#region GetDropDownLocation
		/// <summary>
		/// Gets the location where the drop-down should be at.
		/// </summary>
		/// <returns>Point representing the location.</returns>
		protected internal virtual Point GetDropDownLocation()
		{
			#region Script
			// Calculate the combo's screen location
			Point pCombo = Parent.PointToScreen(Location);
			Point p = pCombo;

			// Ttake below combo first
			p.Y += Height;

			// Obtain the drop-down size
			Size sz = this.m_List.Size;
			// Two pixels are added for the popup frame before fitting to the screen.
			sz.Width += 2;
			sz.Height += 2;

			// Set the location so we don't leave the screen (horizontally)
			Rectangle workingArea = SystemInformation.VirtualScreen;
			// The X position is moved left so the right edge stays inside the virtual screen; it
			// is never moved right.
			p.X = Math.Min(workingArea.Right - sz.Width, p.X);

			// Change the vertical location so we don't leave the screen (vertically)
			if (p.Y + sz.Height > workingArea.Bottom)
			{
				// If the list would run past the bottom, it opens above the combo instead,
				// overlapping its top edge by 2 pixels.
				p.Y = pCombo.Y - sz.Height + 2;
			}

			return p;
			#endregion
		}
		#endregion

		#region OnDropDown
		/// <summary>
		/// Opens the drop which displays the data.
		/// </summary>
		protected internal virtual void OnDropDown()
		{
			#region Script
			if (this.m_bVKEscape || this.m_bDisposed)
			{
				return;
			}

			if (this.m_List.Items.Count == 0)
			{
				return;
			}

			if (!this.m_bInLoop)
			{
				this.EnterLoop();
			}

			SetState(InteractiveState.Pressed);

			#region vb.net
			// SetState may have changed the state on re-entry, so the Pressed state is applied
			// again if it did not take.
			if (m_State != InteractiveState.Pressed)
			{
				SetState(InteractiveState.Pressed);
			}
			#endregion

			EventHandler handler = (EventHandler)Events[s_BeforeDropEventKey];
			if (handler != null)
			{
				handler(this, EventArgs.Empty);
			}

			// m_bVKEscape means "drop-down shown". It is set only after BeforeDrop has been
			// raised, so a handler still sees the closed state. It is cleared in OnCloseDropDown.
			this.m_bVKEscape = true;
			// This clears the request set by OnMouseDown, so a later EnterLoop without a new click
			// does not open the list again.
			this.m_bSelectValue = false;

			Size sz = this.CalculateListboxSize();
			this.m_List.Size = sz;

			#region vb.net
			Rectangle rect = new Rectangle(GetDropDownLocation(), sz);
			#endregion

			// A new popup window is created on every drop. OnCloseDropDown takes the list out of
			// it and disposes it, so the list itself outlives each popup.
			NPopupWindowBase popup = new NPopupWindowBase(); 
			popup.Size = sz; 
			popup.Controls.Add(this.m_List); 

			// Update the combo
			int iSet = -1; 
			
			// With an edit box, the typed text decides which row is preselected by exact match.
			// Without one, the stored selected item decides. No match leaves the list selection
			// unchanged.
			if (this.m_EditControl != null)
			{
				iSet = this.m_List.FindStringExact(this.Text);
			}
			else if (this.m_SelectedItem != null)
			{
				iSet = this.m_List.Items.IndexOf(this.m_SelectedItem);
			}

			if (iSet != -1)
			{
				this.m_List.SelectedIndex = iSet; 
				// TopIndex scrolls the preselected row to the top of the visible rows.
				this.m_List.TopIndex = iSet; 
			}

			if (this.m_bEditable && this.m_EditControl != null)
			{
				if (!this.m_EditControl.Focused)
				{
					this.m_EditControl.Focus();
				}
			}
  
			// The edit box is focused before the popup is shown, so keystrokes keep going to the
			// edit box and reach OnEditBoxMessage while the list is open.
			popup.Show(rect); 

			// The popup is forced topmost after Show so the list stays above other top-level
			// windows while the hook's message loop runs.
			NUser32.SetTopMost(popup.Handle);

			handler = (EventHandler)Events[s_AfterDropEventKey];
			if (handler != null)
			{
				handler(this, EventArgs.Empty);
			}
			#endregion
		}
		#endregion

		#region OnCloseDropDown
		/// <summary>
		/// Called when the drop-down need to close.
		/// </summary>
		protected internal virtual void OnCloseDropDown()
		{
			#region Script
			// This guard makes closing idempotent: ExitLoop and a repeated close do nothing once
			// the drop-down is already hidden.
			if (!this.m_bVKEscape)
			{
				return;
			}
			this.m_bVKEscape = false;
			this.m_bVKFocused = false;

			if (this.m_List != null)
			{
				Control popup = this.m_List.Parent;

				if (popup != null)
				{
					// The list is removed before the popup is disposed. Otherwise disposing the
					// popup would also dispose the shared list control it contains.
					popup.Controls.Remove(this.m_List);
					popup.Dispose();
					popup = null;
				}
			}

			this.SetState(InteractiveState.Default);

			#region vb.net
			EventHandler handler = (EventHandler)Events[s_CloseDropEventKey];
			if (handler != null)
			{
				handler(this, EventArgs.Empty);
			}
			#endregion
			#endregion
		}
		#endregion

		#region OnVKReturn
		/// <summary>
		/// Called when VK_RETURN is pressed on the edit control.
		/// </summary>
		protected internal virtual void OnVKReturn()
		{
			#region Script
			// Return always accepts the text, so the ExitLoop below will not undo the edit box.
			this.m_bKeepText = true;

			if (this.m_bVKEscape)
			{
				this.ExitLoop();
			}

			// With no list selection, the current edit text is pushed through SetText with
			// m_bSettingText raised. The flag is lowered only if SetText did not dispose the edit
			// box.
			if (this.m_List.SelectedIndex != -1) 
			{
				this.OnSelectedIndexChanged();
			} 
			else if (this.m_EditControl != null)
			{
				#region vb.net
				this.m_EditControl.m_bSettingText = true;
				this.m_EditControl.SetText(this.m_EditControl.Text);

				if (m_EditControl != null && 
					!m_EditControl.m_bDisposed) 
				{
					this.m_EditControl.m_bSettingText = false;
				}
				#endregion
			}
			#endregion
		}
		#endregion

		#region OnVKArrow
		/// <summary>
		/// Handles the keyboard up and down arrows.
		/// </summary>
		protected internal virtual void OnVKArrow(Message m)
		{
			// Arrow keys are forwarded to the list window, which moves its own selection. While
			// the drop-down is closed the new selection is committed at once; while it is open, it
			// is committed on Return.
			NUser32.SendMessage(this.m_List.Handle, m.Msg, m.WParam, m.LParam);

			if (!this.m_bVKEscape)
				this.OnSelectedIndexChanged();
		}
		#endregion

		#region OnVKEscape
		/// <summary>
		/// Called when VK_ESCAPE is hit.
		/// </summary>
		protected internal virtual void OnVKEscape()
		{
			#region Script
			this.m_bKeepText = false;
			this.ExitLoop();
			#endregion
		}
		#endregion

		#endregion

		#region Internal Methods

		#region internalOnEnter
		/// <summary>
		/// This method fires the OnEnter method off by default this method
		/// is called by the TextBox so when OnEnter changes we can always
		/// change this function and it will not be necessary to change the NComboBox.
		/// </summary>
		internal void internalOnEnter()
		{
			// fire off the OnEnter method
			this.OnEnter(new EventArgs());
		}
		#endregion

		#region internalOnLeave
		/// <summary>
		/// This method fires the OnLeave method off by default this method
		/// is called by the TextBox so when OnEnter changes we can always
		/// change this function and it will not be necessary to change the NComboBox.
		/// </summary>
		internal void internalOnLeave()
		{
			// fire the OnLeave method
			this.OnLeave(new EventArgs());
		}
		#endregion

		#region UpdateColors
		internal void UpdateColors()
		{
			Color backColor = this.Palette.m_ColorTable.m_Window.Color;
			Color foreColor = this.Palette.m_ColorTable.m_WindowText.Color;

			// When disabled, the grayed control colors are used for both this control and the edit
			// box, so they always match.
			this.BackColor = this.Enabled ? backColor : this.Palette.m_ColorTable.m_Control.GetGrayed(-30);
			this.ForeColor = this.Enabled ? foreColor : this.Palette.m_ColorTable.m_ControlText.GetGrayed(-60);

			if (this.m_EditControl != null)
			{
				this.m_EditControl.BackColor = this.Enabled ? backColor : this.Palette.m_ColorTable.m_Control.GetGrayed(-30);
				this.m_EditControl.ForeColor = this.Enabled ? foreColor : this.Palette.m_ColorTable.m_ControlText.GetGrayed(-60);
			}
		}
		#endregion

		#endregion

		#region NComboBox properties

		

		#region Items
		/// <summary>
		/// Gets the Items collection for the drop-down NListBox.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Nevron.ComboBox"), Description("Gets the Items collection for the drop-down NListBox.")]
		public NListBoxItemCollection Items
		{
			get 
			{
				return this.m_List.Items;
			}
		}

		/// <summary>
		/// This method is used to determine whether the items should be serialized.
		/// </summary>
		protected virtual bool ShouldSerializeItems()
		{
			return this.Items.Count > 0;
		}
		#endregion

		#region Editable
		/// <summary>
		/// Gets or sets a value whether the control will have an edit portion.
		/// </summary>
		[NRunTimeBrowsable(true)]
		[Category("Nevron.ComboBox")]
		[DefaultValue(false)]
		[Description("Gets or sets a value whether the control will have an edit portion.")]

		public bool Editable
		{
			get 
			{
				return this.m_bEditable;
			}
			set
			{
				#region Script
				if (m_bEditable == value)
					return;
				
				m_bEditable = value;

				if (value)
				{
					// The edit box is created here, but it is not added to Controls in this
					// setter.
					this.m_EditControl = this.CreateEditControl() as NEditbox;
				}
				else
				{
					// Turning Editable off assumes an edit box exists; it is removed, disposed and
					// cleared before repainting.
					Controls.Remove(this.m_EditControl);
			
					this.m_EditControl.Dispose();
					this.m_EditControl = null;

					Refresh();
				}
				#endregion
			}
		}
		#endregion

		#region InteractiveBorder
		/// <summary>
		/// Gets or sets a value whether a border around the NComboBox will be drawn in default state or only when hovered or pressed.
		/// </summary>
		[NRunTimeBrowsable(true)]
		[Category("Nevron.ComboBox")]
		[DefaultValue(false)]
		[Description("Gets or sets a value whether a border around the NComboBox will be drawn in default state or only when hovered or pressed.")]
		public bool InteractiveBorder
		{
			get
			{
				return this.m_bInteractiveBorder;
			}
			set
			{
				this.m_bInteractiveBorder = value;

				Refresh();
			}
		}
		#endregion

		#region ListProperties
		/// <summary>
		/// Gets the common properties of the drop-down listbox part.
		/// </summary>
		[Category("Nevron.ComboBox")]
		[Description("Gets the common properties of the drop-down listbox part.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NListBoxProperties ListProperties
		{
			get
			{
				return this.m_ListProperties;
			}
			set
			{
				#region Script
				if (value == null)
				{
					throw (new ArgumentException("Cannot specify null as ListProperties."));
				}

				this.m_ListProperties = value;
				// The new properties object is re-bound to this list before being applied, so
				// later changes go to this combo's list.
				this.m_ListProperties.m_List = this.m_List;

				NListBoxProperties.UpdateList(this.m_List, this.m_ListProperties);
				#endregion
			}
		}

		/// <summary>
		/// Determines whether the ListProperties should be serialized.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeListProperties()
		{
			return NUISystem.ShouldSerializeObject(this.m_ListProperties);
		}
		#endregion

		#region Text
		/// <summary>
		/// Gets or sets the text in the editable portion of the control.
		/// </summary>
		[NRunTimeBrowsable(true)]
		[Category("Nevron.ComboBox")]
		[DefaultValue("")]
		[Description("Gets or sets the text in the editable portion of the control.")]
		public override string Text
		{
			get
			{
				#region Script
				if (this.m_EditControl != null)
				{
					return this.m_EditControl.Text;
				}

				if (this.m_SelectedItem != null)
				{
					return this.m_SelectedItem.Text;
				}
				#endregion

				return base.Text;
			}
			set
			{
				#region Script
				base.Text = value;

				if (this.m_EditControl == null)
				{
					// Without an edit box, setting Text selects the first exact match, or clears
					// the selection with -1 when none is found.
					int iIndex = this.m_List.FindStringExact(value);
					this.m_List.SelectedIndex = iIndex;
				}
				else
				{
					// m_bSettingText is lowered during SetText and left raised afterwards;
					// OnVKReturn uses the opposite order.
					this.m_EditControl.m_bSettingText = false;
					this.m_EditControl.SetText(value);
					this.m_EditControl.SelectAll();
					this.m_EditControl.m_bSettingText = true;
				}
				#endregion
			}
		}
		#endregion

		#region SelectedIndex
		/// <summary>
		/// Gets or sets the selected index.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int SelectedIndex
		{
			get
			{
				return m_List.SelectedIndex;
			}
			set
			{
				#region Script
				// Any out-of-range index, including on an empty list, is turned into -1 instead of
				// throwing. The change event is raised even when the index did not change.
				if (value < 0 || value > m_List.Items.Count - 1)
				{
					value = -1;
				}

				this.m_List.SelectedIndex = value;
				OnSelectedIndexChanged(); 
				#endregion
			}
		}
		#endregion

		#region DropDownWidth
		/// <summary>
		/// Gets or sets the preffered width of the drop-down part. By default it is the width of the ComboBox.
		/// </summary>
		[DefaultValue(0)]
		[Category("Nevron.ComboBox")]
		[Description("Gets or sets the preffered width of the drop-down part. By default it is the width of the ComboBox.")]

		public int DropDownWidth
		{
			get 
			{
				return m_iDropDownWidth;
			}
			set
			{
				#region Script
				if (m_iDropDownWidth == value)
				{
					return;
				}
				m_iDropDownWidth = value;
				#endregion
			}
		}

		/// <summary>
		/// Whether the drop-down width gets serialized.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeDropDownWidth()
		{
			#region Script
			return m_iDropDownWidth > 0;
			#endregion
		}
		#endregion

		#region Renderer
		/// <summary>
		/// Gets/sets the renderer of the combo
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override NUIRenderer Renderer
		{
			get
			{
				#region Script
				if (this.m_List == null || this.m_List.Disposing)
				{
					return null;
				}

				return this.m_List.m_Renderer;
				#endregion
			}
			set
			{
				#region Script
				// Only combo renderers are accepted, because painting casts m_Renderer to
				// NComboBoxRenderer.
				if ((value is NComboBoxRenderer) == false)
				{
					throw new ArgumentException("You may only assign NComboBoxRenderer objects or derived ones!");
				}

				// copy palette color
				value.m_Palette.Copy(this.m_List.m_Renderer.m_Palette);
				value.m_Palette.m_bDisableColorChange = this.m_List.m_Renderer.m_Palette.m_bDisableColorChange;

				this.m_List.m_Renderer = value as NComboBoxRenderer;
				this.m_List.m_Renderer.m_Parent = m_List;

				Refresh();
				#endregion
			}
		}
		#endregion

		#region AcceptTextChangeOnReturnOnly
		/// <summary>
		/// Gets or sets a value indicating how a text change will be treated.
		/// If this flag is false the text change will be only accepted when the user hits
		/// the <c>Return</c> key.
		/// </summary>
		[DefaultValue(false)]
		[Description("Gets or sets a value indicating how a text change will be treated. If this flag is false the text change will be only accepted when the user hits the \"Return\" key.")]
		public bool AcceptTextChangeOnReturnOnly
		{
			get
			{
				return this.m_bAcceptChangeOnReturnOnly;
			}
			set
			{
				this.m_bAcceptChangeOnReturnOnly = value;
			}
		}
		#endregion

		#region SelectedItem
		/// <summary>
		/// Gets or sets the currently selected item.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public object SelectedItem
		{
			get
			{
				if (m_SelectedItem == null)
				{
					return null;
				}

				// When an item is data bound, the bound object is returned instead of the item
				// itself.
				if (m_SelectedItem.m_DataBoundItem != null)
				{
					return m_SelectedItem.m_DataBoundItem;
				}
				else
				{
					return m_SelectedItem;
				}
			}
			set
			{
				#region Script
				if (value == null)
				{
					SelectedIndex = -1;
					return;
				}

				// An object not in the list is silently ignored and the current selection is kept.
				// Lookup is against the items, not their data-bound objects.
				int iIndex = m_List.Items.IndexOf(value);
				if (iIndex == -1)
				{
					return;
				}

				SelectedIndex = iIndex;
				#endregion
			}
		}
		#endregion

		#region BackColor
		/// <summary>
		/// Hides the control BackColor property.
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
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

		/// <summary>
		/// Hide this property so the user can never set it in the designer! This way
		/// the BackColor of the ListBox always remains the BackColor of the comboBox
		/// </summary> 
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeBackColor()
		{
			return false;
		}
		#endregion

		#region ForeColor
		/// <summary>
		/// Hides the control ForeColor property.
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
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

		/// <summary>
		/// Hide this property so the user can never set it in the designer! This way
		/// the ForeColor of the EditBox always remains the ForeColor of the comboBox
		/// </summary> 
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeForeColor()
		{
			return false;
		}
		#endregion

		#region EditControl
		/// <summary>
		/// Gets the internal edit control when the Editable flag is true. Directly modifying 
		/// its properties may lead to undesired behaviour. This is exposed for the sake of the .NET 2.0 AutoComplete feature.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[System.ComponentModel.Description("Gets the internal edit control when the Editable flag is true. Directly modifying its properties may lead to undesired behaviour. This is exposed for the sake of the .NET 2.0 AutoComplete feature.")]
		public TextBox EditControl
		{
			get
			{
				return this.m_EditControl;
			}
		}

		#endregion

		#endregion

		#region Data Members

		private const int WM_NCDESTROY = 0x0082;
		private const int WM_KEYDOWN = 0x0100;
		private const int WM_MOUSEWHEEL = 0x020A;
		private const int WM_MOUSELEAVE = 0x02A3;

		[NonSerialized]
		internal NComboBoxList m_List;

		/// <summary>
		/// The item that we'll be drawing
		/// </summary>
		[NonSerialized]
		internal NListBoxItem m_SelectedItem;

		internal NListBoxProperties m_ListProperties;

		/// <summary>
		/// The edit control
		/// </summary>
		[NonSerialized]
		internal NEditbox m_EditControl;

		/// <summary>
		/// A hook that allows us intercept events and to not do any
		/// unnecessary processing
		/// </summary>
		[NonSerialized]
		internal INHook m_Hook;

		/// <summary>
		/// A flag whether to do a dropdown when the pressed focus event happens
		/// </summary>
		internal bool m_bVKArrow;

		/// <summary>
		/// A flag to display the dropdown
		/// </summary>
		[NonSerialized]
		internal bool m_bSelectValue;

		/// <summary>
		/// Whether the control takes the focus when clicked
		/// </summary>
		[NonSerialized]
		internal bool m_bIncrementalSearch;

		/// <summary>
		/// Whether to keep text if it doesn't find a match
		/// </summary>
		internal bool m_bKeepText;

		/// <summary>
		/// Whether the drop-down is currently shown
		/// </summary>
		[NonSerialized]
		internal bool m_bVKEscape;

		/// <summary>
		/// Whether the next mouse release closes the drop-down
		/// </summary>
		internal bool m_bVKFocused;

		/// <summary>
		/// A flag whether the object has been disposed
		/// </summary>
		[NonSerialized]
		internal bool m_bDisposed;

		/// <summary>
		/// Whether the combo is in dropdown mode(alt+F4 e.t.c)
		/// </summary>
		[NonSerialized]
		internal bool m_bInLoop;
		/// <summary>
		/// Whether the combo draws its drop-down button
		/// </summary>
		internal bool m_bDrawButton = true;

		/// <summary>
		/// Whether the control has an edit portion
		/// </summary>
		internal bool m_bEditable;

		/// <summary>
		/// Whether a border around the NComboBox will be drawn in default state or only when hovered or pressed.
		/// </summary>
		[NCloneableField]
		internal bool m_bInteractiveBorder;

		/// <summary>
		/// Defines the width of the arrows
		/// </summary>
		internal int m_iArrowWidth;

		/// <summary>
		/// Preffered width of the drop-down
		/// </summary>
		[NCloneableField]
		internal int m_iDropDownWidth;

		/// <summary>
		/// Number of visible items
		/// </summary>
		[NCloneableField]
		internal int m_iVisibleItemCount;

		/// <summary>
		/// Width of the drop-down button
		/// </summary>
		internal static int ArrowWidth = 18;

		/// <summary>
		/// Key for the BeforeDrop event
		/// </summary>
		private static readonly object s_BeforeDropEventKey = new object();

		/// <summary>
		/// Key for the AfterDrop event
		/// </summary>
		private static readonly object s_AfterDropEventKey = new object();

		/// <summary>
		/// Key for the CloseDrop event
		/// </summary>
		private static readonly object s_CloseDropEventKey = new object();

		/// <summary>
		/// Key for the SelectedIndexChanged event
		/// </summary>
		private static readonly object s_SelectedIndexChangedEventKey = new object();

		/// <summary>
		/// Whether we want the editbox for the combo box
		/// to accept text only when return is pressed
		/// </summary>
		internal bool m_bAcceptChangeOnReturnOnly;
		#endregion
	}
	#endregion
}
