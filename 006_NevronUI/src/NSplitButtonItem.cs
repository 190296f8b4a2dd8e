/*
 * Builds a split button from two child items, a command button and a drop-down arrow, which sit
 * side by side and share one NSplitButtonCommand. Mouse enter and leave on the group set the hot
 * state of both children. Each child's SetItemState override pushes a matching state onto the
 * other part through the owner. Both children learn their owner only in UpdateReferences.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Utility;

 namespace Nevron.UI
{
	#region NSplitButtonItem
	
	public class NSplitButtonItem : NToolItemGroup
	{
		#region Constructors

		public NSplitButtonItem()
		{
		}

		#endregion

		#region Public Overrides
		public override void UpdateFromCommand()
		{
			m_Button.UpdateFromCommand();
			m_DropDown.UpdateFromCommand();

            // After both parts refresh from the command, the group's enabled state follows the
            // button part.
            Enabled = m_Button.Enabled;
		}
		#endregion

		#region Protected Overridden Methods
		protected override void InitializeDefault()
		{
			base.InitializeDefault();

			// NOTE: we don't want default padding for the group
			_Padding.All = 0;
			
			// crate the child items
			m_Button = new SplitButtonButtonItem();
			m_DropDown = new SplitButtonDropDownItem();

			// add the items to the list
			AddChild(m_Button);
			AddChild(m_DropDown);
		}

		protected override void OnBoundsChanged(EventArgs e, BoundsChangedMask mask)
		{
			this.UpdateItemBounds();

			base.OnBoundsChanged(e, mask);
		}

		#endregion

		#region Protected Overridden Methods
		protected override bool CanAssignCommand(INCommand comm)
		{
			// Only split-button commands can be assigned. Both child items apply the same check,
			// so all three parts accept the same command type.
			return comm is NSplitButtonCommand;
		}

		protected override void OnCommandAssignedCore(INCommand comm)
		{
			base.OnCommandAssignedCore(comm);

			((INToolItem)m_Button).OnCommandAssigned(comm);
			((INToolItem)m_DropDown).OnCommandAssigned(comm);
		}
		#endregion

		#region Mouse handling
		protected override void ProcessMouseEnter(EventArgs e)
		{
			// While the menu is open, enter and leave are ignored, so hovering does not reset the
			// dropped-down state.
			if (m_DropDown._ItemState == ItemState.DroppedDown)
				return;

			m_Button.m_State[NElementStateMasks.m_iStateMouseEntered] = true;
			m_DropDown.m_State[NElementStateMasks.m_iStateMouseEntered] = true;

			m_Button.ItemState = ItemState.Hot;

			// If the drop-down opens on hover, it goes to BeforeDrop when the delay flag is set
			// and straight to DroppedDown otherwise.
			bool shouldDropDown = m_DropDown.ShouldDropDownOnMouseHover();
			bool delayBeforeText = m_DropDown.m_State[NElementStateMasks.m_iStateDelayBeforeDropDown];
			if (!shouldDropDown)
				m_DropDown.ItemState = ItemState.Hot;
			else
				m_DropDown.ItemState = delayBeforeText 
					? ItemState.BeforeDrop 
					: ItemState.DroppedDown;
		}

		protected override void ProcessMouseLeave(EventArgs e)
		{
			if (m_DropDown._ItemState == ItemState.DroppedDown)
				return;

			m_Button.m_State[NElementStateMasks.m_iStateMouseEntered] = false;
			m_DropDown.m_State[NElementStateMasks.m_iStateMouseEntered] = false;

			m_Button.ItemState = ItemState.Normal;
			m_DropDown.ItemState = ItemState.Normal;
		}

		protected override void ProcessMouseMove(NMouseEventArgs e)
		{
		}
		#endregion

		#region Properties
		public NButtonItem Button
		{
			get
			{
				return m_Button;
			}
		}
		public NDropDownItem DropDown
		{
			get
			{
				return m_DropDown;
			}
		}
		protected override ItemLayout DefaultItemLayout
		{
			get
			{
				return ItemLayout.HorizontalStack;
			}
		}
		/// <summary>
		/// The container's style wins when one is present. Assignments are ignored, and the
		/// property is hidden from designers and editors.
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override ItemStyle DefaultItemStyle
		{
			get
			{
				if (m_Container != null)
					return m_Container.DefaultItemStyle;

				return base.DefaultItemStyle;
			}
			set
			{
			}
		}
		#endregion

		#region Implementation
		internal void UpdateItemBounds()
		{
			// lay out the button and the drop down horizontall

			Rectangle rect = this.GetDisplayRectangle();

			Rectangle buttonRect = new Rectangle(rect.Left, rect.Top, 0, 0);
			m_Button.SetBounds(buttonRect);

			// The drop-down's left edge is read from the button's bounds after SetBounds, so it
			// sits immediately to the right of the button.
			Rectangle dropDownRect = new Rectangle(m_Button.m_Bounds.Right, rect.Top, 0, 0);
			m_DropDown.SetBounds(dropDownRect);
		}
		internal void UpdateButtonItemState(ItemState state)
		{
			// Cleared first, so only the DroppedDown case leaves the flag set. BeforeDrop shows
			// the button hot, and any unlisted state leaves the button state unchanged.
			this.m_Button.m_IsDroppedDown = false;

			switch (state)
			{
				case ItemState.Hot:
				case ItemState.Normal:
				case ItemState.Disabled:
					// Writing the _ItemState field directly does not enter the button's
					// SetItemState override, so the parts do not call each other back.
					// UpdatePartStateInfo is then called explicitly.
					m_Button._ItemState = state;
					break;

				case ItemState.BeforeDrop:
					m_Button._ItemState = ItemState.Hot;
					break;

				// An open drop-down shows the button hot with m_IsDroppedDown set, and
				// StateIdFromItemState turns that into the pressed visual state.
				case ItemState.DroppedDown:
					m_Button.m_IsDroppedDown = true;
					m_Button._ItemState = ItemState.Hot;
					break;
			}

			m_Button.UpdatePartStateInfo();
		}
		internal void UpdateDropDownState(ItemState state)
		{
			// A pressed button shows the drop-down hot, while Normal and Disabled are copied. Any
			// other button state leaves the drop-down as it is.
			switch (state)
			{
				case ItemState.Pressed:
					m_DropDown.ItemState = ItemState.Hot;
					return;

				case ItemState.Normal:
					m_DropDown.ItemState = state;
					return;

				case ItemState.Disabled:
					m_DropDown.ItemState = state;
					return;
			}
		}
		#endregion

		#region Fields

		[NonSerialized]
		internal SplitButtonButtonItem m_Button;
		
		[NonSerialized]
		internal SplitButtonDropDownItem m_DropDown;

		#endregion

		#region Inner Classes

		#region SplitButtonButtonItem
		internal class SplitButtonButtonItem : NButtonItem
		{
			#region Constructors
			internal SplitButtonButtonItem()
			{
			}
			#endregion

			#region Overrides
			protected override void OnClick(EventArgs e)
			{
				base.OnClick(e);

				// After the normal click handling, a split-button command is also told which part
				// was clicked.
				NSplitButtonCommand comm = this.Command as NSplitButtonCommand;
				if (comm != null)
					comm.OnButtonItemClicked(this, e);
			}
			protected override void InitializeDefault()
			{
				base.InitializeDefault();

				m_IsDroppedDown = false;
				m_PartStateInfo.ClassId = (int)ClassId.ToolStrip;
				m_PartStateInfo.PartId = (int)ToolStripPartId.SplitButton;
				m_PartStateInfo.StateId = 0;
			}
			#endregion

			#region Public Overrides

			public override void UpdateReferences(INReferenceProvider provider)
			{
				base.UpdateReferences (provider);
				m_Owner = this.ParentNode as NSplitButtonItem;
			}

			protected override bool CanAssignCommand(INCommand comm)
			{
				return comm is NSplitButtonCommand;
			}
			#endregion

			#region Protected Overrides
			protected override void SetItemState(ItemState state)
			{
				// Repeating the current state returns before the owner is touched. Otherwise
				// m_Owner, set only in UpdateReferences, must be present.
				if (state == _ItemState)
					return;

				m_Owner.UpdateDropDownState(state);

				base.SetItemState(state);
			}

			protected override int StateIdFromItemState(ItemState state)
			{
				// While the drop-down is open, a hot button reports the pressed theme state.
				if (state == ItemState.Hot && m_IsDroppedDown)
				{
					return (int)ToolStripSplitButtonStateId.Pressed;
				}

				return base.StateIdFromItemState(state);
			}
			#endregion

			#region Fields

			[NonSerialized]
			internal NSplitButtonItem m_Owner;

			[NonSerialized]
			internal bool m_IsDroppedDown;

			#endregion
		}
		#endregion

		#region SplitButtonDropDownItem
		internal class SplitButtonDropDownItem : NDropDownItem
		{
			#region Constructors
			internal SplitButtonDropDownItem()
			{
			}
			#endregion

			#region Public Overrides
			public override string Text
			{
				get
				{
					// The arrow part has no text or image, and Text ignores assignments.
					return null;
				}
				set
				{
				}
			}
			public override Image GetRenderImage()
			{
				return null;
			}
			#endregion

			#region Protected Overridden Methods
			protected override void InitializeDefault()
			{
				base.InitializeDefault();

				m_PartStateInfo.ClassId = (int)ClassId.ToolStrip;
				m_PartStateInfo.PartId = (int)ToolStripPartId.SplitButtonDropDown;
				m_PartStateInfo.StateId = 0;

				// Padding is 2 on every side except the right, which is 3.
				_Padding.All = 2;
				_Padding.Right = 3;
			}
			#endregion

			#region Protected Overrides
			protected override bool CanAssignCommand(INCommand comm)
			{
				return comm is NSplitButtonCommand;
			}

			public override void UpdateReferences(INReferenceProvider provider)
			{
				base.UpdateReferences (provider);
				m_Owner = this.ParentNode as NSplitButtonItem;
			}

			protected override void SetItemState(ItemState state)
			{
				if (state == _ItemState)
					return;

				m_Owner.UpdateButtonItemState(state);
				
				base.SetItemState(state);
			}
			protected override Size CalcPreferredSize()
			{
				NPadding padding = this.Padding;
				int width = 0;
				int height = 0;

				int dropDownPadding = this.ArrowPadding;
				int dropDownWidth = this.ArrowWidth;

				// Only the axis along the orientation gets a size. For example, arrow padding 2,
				// arrow width 5 and padding 2 and 3 give a width of 4 + 5 + 5 - 1 = 13 and a
				// height of 0.
				switch (this.Orientation)
				{
					case Orientation.Horizontal:
						width = 2 * dropDownPadding + dropDownWidth + padding.Left + padding.Right - 1;
						break;
					
					case Orientation.Vertical:
						height = 2 * dropDownPadding + dropDownWidth + padding.Top + padding.Bottom - 1;
						break;
				}

				return new Size(width, height);
			}
			#endregion

			#region Fields
			[NonSerialized]
			internal NSplitButtonItem m_Owner;
			#endregion
		}
		#endregion

		#endregion
	}
	#endregion
}
