using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// Summary description for NToolItemContainer.
	/// </summary>
	public abstract class NToolItemContainer : NUIElementContainer, INToolItemContainer
	{
		#region Fields

		/// <summary>
		/// Only the stack layouts map to an engine; any other layout value leaves the layout engine
		/// null.
		/// </summary>
		internal ItemLayout m_ItemLayout;
		internal Size m_ItemSize;
		internal ItemStyle m_DefaultItemStyle;
		internal DropDownDirection m_DefaultDropDownDirection = DropDownDirection.BelowLeft;
		protected internal NPadding m_ItemPadding;
		/// <summary>
		/// Key for this container's handler in the Events list; it is made once for the type so
		/// every instance uses the same key.
		/// </summary>
		private static object EVENT_ITEMUPDATE;

		#endregion

		#region Construction

		/// <summary>
		/// Default constructor
		/// </summary>
		public NToolItemContainer()
		{
		}

		static NToolItemContainer()
		{
			EVENT_ITEMUPDATE = new object();
		}

		#endregion

		#region Public Properties

		/// <summary>
		/// Gets a collection of items within this container.
		/// </summary>
		public INToolItem[] Items
		{
			get
			{
				// Returns a new array on each call, so changing it does not add or remove
				// children. It throws if a child is not an INToolItem; CanInsertChild is what
				// keeps that from happening.
				return (INToolItem[])m_arrChildren.ToArray(typeof(INToolItem));
			}
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Finds a item with the specified state.
		/// </summary>
		/// <param name="state">The state of the item to seek.</param>
		/// <returns> An INToolItem object if an item with the specified state is found, 
		/// or a null reference (Nothing, nullptr in Managed Extensions for C++) if the
		/// item was not found. </returns>
		/// <remarks> This method recursively looks into all 
		/// <see cref="Nevron.UI.INToolItemContainer">tool item containers</see>. </remarks>
		public virtual INToolItem FindItem( ItemState state )
		{
			// Depth-first search in child order. Only leaf items are checked against the state; a
			// nested container's own state is never compared. The first match wins, and an empty
			// container returns null.
			int count = m_arrChildren.Count;
			for(int i = 0; i < count; i++)
			{
				INToolItem item = (INToolItem)m_arrChildren[i];

				if(item is INToolItemContainer)
				{
					INToolItemContainer itemContainer = (INToolItemContainer)item;

					INToolItem subItem = itemContainer.FindItem(state);

					if(subItem != null)
						return subItem;
				}
				else
				{
					if(item.ItemState == state)
						return item;
				}
			}

			return null;
		}

		/// <summary>
		/// Finds the item at the specified point.
		/// </summary>
		/// <param name="pt">A Point specifying the point to find a item in.</param>
		/// <returns> An INToolItem object if an item is found at the specified point, 
		/// or a null reference (Nothing, nullptr in Managed Extensions for C++) if no
		/// item was not found. </returns>
		/// <remarks> This method recursively looks into all 
		/// <see cref="Nevron.UI.INToolItemContainer">tool item containers</see>. </remarks>
		public virtual INToolItem ItemFromPoint( Point pt )
		{
			// Same order as FindItem, so where items overlap the earlier child wins. A nested
			// container's own bounds are not hit-tested, only the leaves inside it.
			int count = m_arrChildren.Count;
			NHitTestContext context = NHitTestContext.Default;
			for(int i = 0; i < count; i++)
			{
				INToolItem item = (INToolItem)m_arrChildren[i];

				if(item is INToolItemContainer)
				{
					INToolItemContainer itemContainer = (INToolItemContainer)item;

					INToolItem subItem = itemContainer.ItemFromPoint(pt);

					if(subItem != null)
						return subItem;
				}
				else
				{
					if(item.HitTest(pt, context))
						return item;
				}
			}

			return null;
		}

		/// <summary>
		/// Updates the items within this container.
		/// </summary>
		/// <param name="measure">Specified if the container will perform a measure</param>
		/// <param name="invalidate">Specifies if the container's will be invalidated</param>
		public virtual void UpdateItems( bool measure, bool invalidate )
		{
			// While updates or layout are suspended this returns at once: nothing is marked dirty,
			// laid out or invalidated, and ItemUpdate is not raised. The caller has to update
			// again after resuming.
			if(m_SuspendCount > 0 || m_iLayoutSuspended > 0)
				return;

			// mark size as dirty
			m_State[NElementStateMasks.m_iStatePrefferedSizeDirty] = true;

			// measure
			if(measure)
			{
				// Items have to be marked dirty before PerformLayout, or the layout would reuse
				// their cached sizes.
				this.MarkItemsDirty();
				this.PerformLayout();
			}

			if(invalidate)
				this.Invalidate();

			// fire our event
			EventHandler handler = (EventHandler)this.Events[EVENT_ITEMUPDATE];
			if(handler != null)
				handler(this, EventArgs.Empty);
		}

		#endregion

		#region Protected Methods

		/// <summary>
		/// Returns the shared m_ItemPadding instance, which the next call resets. Callers must copy
		/// the values before asking for padding again.
		/// </summary>
		NPadding INToolItemContainer.GetItemPadding(INToolItem item)
		{
			if(item == null)
				throw new ArgumentNullException("Item");

			ItemStyle style = item.ItemStyle;

			// Fixed at horizontal, so for now only the Right padding is ever widened.
			Orientation itemsOrientation = Orientation.Horizontal;

			//**
			//** Style.ImageAndText:
			//** 
			//** Item layout Horizontal*/Vertical*
			//** Padding		margin*
			//** Padding		text spacing
			//** Padding		margin*

			m_ItemPadding.Reset();
			// For example, a text item gets 3 on each side and then Right = 5; an image-only item,
			// or one whose Text is null, keeps 3 on every side.
			m_ItemPadding.All = 3;	// (*) Top & Bottom or Left & Right

			// An empty string still counts as visible text; only null text or the Image style
			// removes the text spacing.
			bool bTextVisible = item.Text != null && (style != ItemStyle.Image);
			if(!bTextVisible)
			{
				return m_ItemPadding;
			}	

			switch(itemsOrientation)
			{
				case Orientation.Horizontal:
					m_ItemPadding.Right = 5;
					break;
				case Orientation.Vertical:
					m_ItemPadding.Bottom = 5;
					break;
			}

			return m_ItemPadding;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets the default size of an item. 
		/// </summary>
		/// <remarks>
		/// An item container 
		/// may or may not respect this and should be only used a hint.
		/// </remarks>
		/// <seealso cref="Nevron.UI.INToolItem"/> 
		/// <seealso cref="Nevron.UI.ItemSizeMode"/> 
		/// <seealso cref="Nevron.UI.NItem"/> 
		/// <seealso cref="Nevron.UI.NCommandButtonItem"/> 
		/// <seealso cref="Nevron.UI.NMenuItem"/> 
		public Size ItemSize
		{
			get
			{
				return m_ItemSize;
			}
			set
			{
				// Returns before raising PropertyChanging when the value has not changed.
				if(value == m_ItemSize)
					return ;

				// dispatch state changing
				NPropertyChangingEventArgs pc_args = new NPropertyChangingEventArgs(PropertyNames.PropDefaultItemSize, value);
				this.OnPropertyChanging(pc_args);
				if(pc_args.Cancel)
					return;

				// update the value
				m_ItemSize = (Size)pc_args.NewValue;

				this.OnItemSizeChanged(EventArgs.Empty);

				// dispatch state changed
				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropDefaultItemSize, PropertyConstants.DefaultItemSize));
			}
		}
		public virtual ItemLayout ItemLayout
		{
			get
			{
				return m_ItemLayout;
			}
			set
			{
				if(value == m_ItemLayout)
					return;

				// Changes the field and the engine without going through PropertyChanging, unlike
				// ItemSize and DefaultItemStyle.
				m_ItemLayout = value;

				m_LayoutEngine = GetLayoutEngineFromItemLayout(value);

				this.OnItemLayoutChanged(EventArgs.Empty);
			}
		}
		/// <summary>
		/// Gets or sets the default style of items within this container.
		/// </summary>
		/// <seealso cref="Nevron.UI.ItemStyle"/> 
		/// <seealso cref="Nevron.UI.NDockingToolBarElement"/> 
		/// <seealso cref="Nevron.UI.NFloatingToolBarElement"/> 
		/// <seealso cref="Nevron.UI.NToolStripElement"/> 
		public virtual ItemStyle DefaultItemStyle
		{
			get
			{
				// A Default style is reported as ImageAndText. Because the setter compares
				// with this getter, setting Default is skipped while the reported style is
				// ImageAndText.
				return (m_DefaultItemStyle == ItemStyle.Default) ? ItemStyle.ImageAndText : m_DefaultItemStyle;
			}
			set
			{
				if(value == DefaultItemStyle)
					return;

				// dispatch state changing
				NPropertyChangingEventArgs pc_args = new NPropertyChangingEventArgs(PropertyNames.PropDefaultItemStyle, value);
				this.OnPropertyChanging(pc_args);
				if(pc_args.Cancel)
					return;

				// update the value
				m_DefaultItemStyle = (ItemStyle)pc_args.NewValue;

				this.OnDefaultItemStyleChanged(EventArgs.Empty);

				// dispatch state changed
				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropDefaultItemStyle, PropertyConstants.DefaultItemStyle));
			}
		}
		/// <summary>
		/// Gets or sets the direction in which items of this container drop down unless they set their own.
		/// </summary>
		public virtual DropDownDirection DefaultDropDownDirection
		{
			get { return m_DefaultDropDownDirection; }
			set { m_DefaultDropDownDirection = value; }
		}

		#endregion

		#region IContainer

		/// <summary>
		/// Determines whether the node can be inserted into this node at the specified index. This method
		/// is usually called internally when a child node is inserted. 
		/// </summary>
		/// <param name="index">The ndex at which the new node will be inserted.</param>
		/// <param name="node">The node which insertion will be checked.</param>
		/// <returns> If <b>true</b> the can be inserted at the specified index.</returns>
		/// <remarks> The method returns <b>true</b> if the node is <see cref="Nevron.UI.INToolItem">INToolItem</see>
		/// and false otherwise. An item container can contain only tool items. If you
		/// need a container which can contain any type of nodes you should use 
		/// <see cref="NGenericUIElementContainer"/>. </remarks>
		public override bool CanInsertChild(int index, INNode node)
		{
			// Restricts children to INToolItem. The casts in Items, FindItem, ItemFromPoint and
			// MarkItemsDirty all depend on this rule.
			return node is INToolItem;
		}

		#endregion

		#region Events

		/// <summary>
		/// Event dispatched when items are updated through the <see cref="UpdateItems"/> method.
		/// </summary>
		public event EventHandler ItemUpdate
		{
			add
			{
				base.Events.AddHandler(EVENT_ITEMUPDATE, value);
			}
			remove
			{
				base.Events.RemoveHandler(EVENT_ITEMUPDATE, value);
			}
		}

		#endregion

		#region Event Handlers

		/// <summary>
		/// Handles the <see cref="ItemLayout"/> changed event.
		/// </summary>
		/// <param name="e">Standard arguments for event handling.</param>
		/// <seealso cref="Nevron.UI.ItemLayout"/>		
		protected virtual void OnItemLayoutChanged(EventArgs e)
		{
			this.UpdateItems(true,true);
		}
		protected virtual void MarkItemsDirty()
		{
			int count = m_arrChildren.Count;
			for(int i = 0; i < count; i++)
			{
				INToolItem item = (INToolItem)m_arrChildren[i];

				// Suspend around SetSizeDirty, then Resume(false), so that each item is only
				// flagged and does not start its own relayout; the container's PerformLayout
				// follows right after.
				item.Suspend();
				item.SetSizeDirty(true);
				item.Resume(false);
			}
		}
		protected virtual INLayoutEngine GetLayoutEngineFromItemLayout(ItemLayout layout)
		{
			INLayoutEngine engine = null;
			switch(layout)
			{
				case ItemLayout.HorizontalStack:
					engine = new NStackLayoutEngine(Orientation.Horizontal);
					break;
				case ItemLayout.VerticalStack:
					engine = new NStackLayoutEngine(Orientation.Vertical);
					break;
			}
			return engine;
		}
		protected virtual ItemLayout DefaultItemLayout
		{
			get
			{
				// HorizontalFlow is not mapped in GetLayoutEngineFromItemLayout, so by default the
				// engine starts out null.
				return ItemLayout.HorizontalFlow;
			}
		}

		#endregion

		#region Event Handlers

		/// <summary>
		/// Handles the <see cref="DefaultItemStyle"/> changed event.
		/// </summary>
		/// <param name="e">Standard arguments for event handling.</param>
		/// <seealso cref="Nevron.UI.ItemStyle"/>		
		/// <seealso cref="Nevron.UI.NDockingToolBarElement"/> 
		/// <seealso cref="Nevron.UI.NFloatingToolBarElement"/> 
		/// <seealso cref="Nevron.UI.NToolStripElement"/> 
		protected virtual void OnDefaultItemStyleChanged(EventArgs e)
		{
			this.UpdateItems(true,true);
		}
		/// <summary>
		/// Handles the <see cref="ItemSize"/> changed event.
		/// </summary>
		/// <param name="e">Standard arguments for event handling.</param>
		/// <seealso cref="Nevron.UI.INToolItem"/>		
		/// <seealso cref="Nevron.UI.ItemSizeMode"/>		
		/// <seealso cref="Nevron.UI.NItem"/> 
		/// <seealso cref="Nevron.UI.NCommandButtonItem"/> 
		/// <seealso cref="Nevron.UI.NMenuItem"/> 
		protected virtual void OnItemSizeChanged(EventArgs e)
		{
			this.UpdateItems(true,true);
		}

		#endregion

		#region Overrides

		protected override void InitializeDefault()
		{
			base.InitializeDefault ();

			// The layout field is set directly, so OnItemLayoutChanged and UpdateItems do not run
			// while the object is being initialised.
			m_ItemLayout = this.DefaultItemLayout;
			m_LayoutEngine = this.GetLayoutEngineFromItemLayout(m_ItemLayout);

			m_ItemSize = new Size(22, 22);
			m_ItemPadding = new NPadding();
			
			m_DefaultItemStyle = ItemStyle.ImageAndText;

			// Automatic image and text painting is turned off for containers.
			m_Properties.SetValue(PropertyConstants.AutoPaintImage, false);
			m_Properties.SetValue(PropertyConstants.AutoPaintText, false);
		}

		#endregion

		#region Short Cuts

		/// <summary>
		/// Short-cut for the Orientation of the item container.
		/// </summary>
		public Orientation Orientation
		{
			get
			{
				switch(m_ItemLayout)
				{
					case ItemLayout.VerticalStack:
					case ItemLayout.VerticalFlow:
						return Orientation.Vertical;
					default:
						return Orientation.Horizontal;
				}
			}

		}

		#endregion

	}
}
