using System;
using System.Collections;

using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.UI
{
	#region NDockableToolStripElement
	/// <summary>
	/// The NDockableToolStripElement class defines a dockable command bar.
	/// </summary>
	public class NDockableToolStripElement : NToolStripElement
	{
		#region Constructors

		public NDockableToolStripElement()
		{
		}

		static NDockableToolStripElement()
		{
			m_iPadding = 4;
			s_nEventDragging = new object();
		}

		#endregion

		#region Public Properties

		/// <summary>
		/// Gets or sets the preferred location of the element.
		/// </summary>
		public virtual Point PrefferedLocation
		{
			get
			{
				return m_ptPrefferedLocation;
			}
			set
			{
				//check if different
				if (m_ptPrefferedLocation == value)
					return;

				//set it
				m_ptPrefferedLocation = value;

				//redo layout
				RequestLayout();
			}
		}

		/// <summary>
		/// The minimum size along the stacking direction leaves room for the gripper, the separator
		/// and 10 more pixels. Across it, the size fits the taller or wider of the two.
		/// </summary>
		public override Size MinimumSize
		{
			get
			{
				//get gripper and separator sizes
				Size szGripper = m_GripperElement.Visible ? m_GripperElement.PrefferedSize : Size.Empty;
				Size szSeparator = m_SeparatorElement.Visible ? m_SeparatorElement.PrefferedSize : Size.Empty;

				Size szMinSize = base.MinimumSize;

				int iWidth = 0, iHeight = 0;			
				Size szSizeIn = m_MinimumSize;

				switch (this.Orientation)
				{				
					case Orientation.Horizontal: 
						iWidth = Math.Max(Math.Max(szMinSize.Width, szSizeIn.Width), szGripper.Width + szSeparator.Width + 10);
						iHeight = Math.Max(Math.Max(szMinSize.Height, szSizeIn.Height), Math.Max(szGripper.Height, szSeparator.Height));
						break;

					case Orientation.Vertical: 
						iHeight = Math.Max(Math.Max(szMinSize.Height, szSizeIn.Height), szGripper.Height + szSeparator.Height + 10);
						iWidth = Math.Max(Math.Max(szMinSize.Width, szSizeIn.Width), Math.Max(szGripper.Width, szSeparator.Width));
						break;
				}

				return new Size(iWidth, iHeight);
			}
			set
			{
				base.MinimumSize = value;
			}
		}

		/// <summary>
		/// Only visible child items take part in item layout; the gripper and separator are placed
		/// separately.
		/// </summary>
		public override INLayoutableElement[] Targets
		{
			get
			{
				//create a list to hold the targets
				ArrayList targets = new ArrayList();

				//add all child elements
				int iPartCount = m_arrChildren.Count;
				for(int i=0;i<iPartCount;i++)
				{
					INToolItem elemPart = m_arrChildren[i] as INToolItem;

					if (elemPart != null && elemPart.GetState(NElementStateMasks.m_iStateVisible) && elemPart != m_SeparatorElement && elemPart != m_GripperElement)
						targets.Add(elemPart);
				}

				//return all layoutable element parts
				return (INLayoutableElement[])targets.ToArray(typeof(INLayoutableElement));
			}
		}

		public override Rectangle LayoutRectangle
		{
			get
			{
				//get layout rectangle
				Rectangle rectLayoutArea = base.LayoutRectangle;

				//init the 4 points of the rectangle
				int iLeft = 0, iTop = 0, iBottom = 0, iRight = 0;

				//decide what rectangle is to be returned 
				switch (ItemLayout)
				{
					case ItemLayout.HorizontalStack: 
						// Items start 2 pixels past the gripper's width when the gripper is
						// visible.
						iLeft = (m_GripperElement.m_State[NElementStateMasks.m_iStateVisible]) ? rectLayoutArea.Left + m_GripperElement.Bounds.Width + 2 : rectLayoutArea.Left;
						iTop = rectLayoutArea.Top;
						iBottom	 = rectLayoutArea.Bottom;
						// The separator width is subtracted and then 2 is added, so this edge can
						// reach 2 pixels past the separator's left side.
						iRight = (m_SeparatorElement.m_State[NElementStateMasks.m_iStateVisible]) ? rectLayoutArea.Right - m_SeparatorElement.Bounds.Width + 2 : rectLayoutArea.Right;
						break;

					case ItemLayout.VerticalStack: 
						iLeft = rectLayoutArea.Left;
						// In vertical layout the gripper's and separator's actual edges are used
						// instead of their sizes.
						iTop = (m_GripperElement.m_State[NElementStateMasks.m_iStateVisible]) ? m_GripperElement.Bounds.Bottom : rectLayoutArea.Top;
						iBottom	 = (m_SeparatorElement.m_State[NElementStateMasks.m_iStateVisible]) ? m_SeparatorElement.Bounds.Top : rectLayoutArea.Bottom;
						iRight = rectLayoutArea.Right;
						break;
				}

				return new Rectangle(iLeft, iTop, iRight - iLeft, iBottom - iTop);	
			}
		}

		#endregion

		#region Public Events

		public event NMouseEventHandler Dragging
		{
			add
			{
				Events.AddHandler(s_nEventDragging, value);
			}
			remove
			{
				Events.RemoveHandler(s_nEventDragging, value);
			}
		}
		#endregion

		#region Public Methods

		/// <summary>
		/// Updates the overflown state of the child items
		/// </summary>
		public virtual void UpdateOverflow()
		{
			// Marks each visible item overflown when its far edge passes the end of the layout
			// rectangle in the bar's orientation.
			int iPartCount = m_arrChildren.Count;
			INToolItem part;

			//determine orientation 
			Orientation orientation = this.Orientation;

			bool isOverflown = false;

			//get layout rectangle
			Rectangle rectLayoutArea = this.LayoutRectangle;

			int iRight = rectLayoutArea.Right;
			int iBottom = rectLayoutArea.Bottom;
			
			for (int i=0; i<iPartCount;i++)
			{
				//get part
				part = (INToolItem)m_arrChildren[i];
				
				//ensure item is visible and not separator or gripper
				if (part != m_GripperElement && part != m_SeparatorElement && part.GetState(NElementStateMasks.m_iStateVisible))
				{
					Rectangle rectEntireBounds = part.Bounds;
					
					switch(orientation)
					{ 
						case Orientation.Horizontal:
							isOverflown = rectEntireBounds.Right > iRight;				
							break;
						case Orientation.Vertical: 
							isOverflown = rectEntireBounds.Bottom > iBottom;
							break;
					}

					part.SetOverflown(isOverflown);
				}
			}
		}

		#endregion

		#region Protected Overrides

		protected override void InitializeDefault() 
		{
			base.InitializeDefault();

			//default points
			m_ptPrefferedLocation = Point.Empty;

			//default padding
			Padding.All = 2;

			//default minimum size
			m_MinimumSize = new Size(22, 22);

			// The default size is 22 by 22 and the bar sizes itself in both directions.
			m_AutoSizeMask = AutoSizeMask.Both;

			//part style class id is 1
			m_PartStateInfo.ClassId = (int)ClassId.ToolStrip;

			//default overall element part id is 0 - stack items horizontally
			m_PartStateInfo.PartId = (int)ToolStripPartId.Strip;

			m_PartStateInfo.StateId = (int)ToolStripStateId.Normal;
				
			//instantiate child elements
			m_GripperElement = new NGripperElement();
			m_SeparatorElement = new NSeparatorItem();

			// The gripper and separator are added as ordinary children, so every loop over the
			// children has to skip them.
			AddChild(m_GripperElement);
			AddChild(m_SeparatorElement);
		}

		protected override void OnItemLayoutChanged(EventArgs e)
		{
			base.OnItemLayoutChanged(e);

			//check items' layout
			switch (ItemLayout)
			{
				case ItemLayout.HorizontalStack:  
				case ItemLayout.HorizontalFlow: 
					// Horizontal flow uses the same skin part as horizontal stack. The gripper and
					// separator skins change only for the two stack layouts.
					m_PartStateInfo.PartId = (int)ToolStripPartId.Strip;
					break;
				
				case ItemLayout.VerticalStack:  
					m_PartStateInfo.PartId = (int)ToolStripPartId.StripVert;  	
					break;			
			}

			//update gripper and separator skins
			if (m_GripperElement != null && m_SeparatorElement != null)
			{
				switch (ItemLayout)
				{
					case ItemLayout.HorizontalStack:  
						m_GripperElement.m_PartStateInfo.PartId = (int)ToolStripPartId.Gripper;
						m_SeparatorElement.m_PartStateInfo.PartId = (int)ToolStripPartId.Overflow;
						break;
				
					case ItemLayout.VerticalStack:  
						m_GripperElement.m_PartStateInfo.PartId = (int)ToolStripPartId.GripperVert;
						m_SeparatorElement.m_PartStateInfo.PartId = (int)ToolStripPartId.OverflowVert;
						break;			
				}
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
		/// The base layout runs first, then the gripper and separator are placed, and overflow is
		/// checked last against the final bounds.
		/// </summary>
		protected override void PerformLayoutCore()
		{
			//do the base layout
			base.PerformLayoutCore();

			//give layout management to each specific element
			PerformGripperLayout();
			PerformSeparatorLayout();

			//update overflow
			this.UpdateOverflow();
		}

		protected virtual void OnItemStyleChanged(EventArgs e)
		{
			//ignore if update viewport is open
			if (m_SuspendCount > 0)
				return;

			this.PerformLayout();
			this.Invalidate();
		}
		#endregion

		#region Protected Virtual Methods

		/// <summary>
		/// Called when the gripper was dragged, causes fires the Dragging event
		/// </summary>
		/// <param name="e">The mouse event arguments</param>
		protected internal virtual void OnGripperDragged(NMouseEventArgs e)
		{
			this.OnDragging(e);
		}

		/// <summary>
		/// Called when the separator was dragged, causes fires the Dragging event
		/// </summary>
		/// <param name="e">The mouse event arguments</param>
		protected internal virtual void OnSeparatorDragged(NMouseEventArgs e)
		{
			this.OnDragging(e);
		}
		 
		/// <summary>
		/// Called when the gripper or separtor were dragged, causes the Dragging event to fire
		/// </summary>
		/// <param name="e">The mouse event arguments</param>
		protected virtual void OnDragging(NMouseEventArgs e)
		{
			NMouseEventHandler handler = (NMouseEventHandler)Events[s_nEventDragging];
			if (handler != null)
				handler(this, e);
		}
		#endregion

		#region Private Implementation
		internal virtual void PerformGripperLayout()
		{
			//if there is no gripper or it is not visible return
			if (m_GripperElement == null || !m_GripperElement.m_State[NElementStateMasks.m_iStateVisible])
				return;

			//get elements rectangle
			Rectangle rectLayoutArea = this.Bounds;

			int iSize = NGripperElement.s_Size;

			//decide what rectangle is to be returned 
			switch (ItemLayout)
			{
				case ItemLayout.HorizontalStack: 
					// The gripper sits inset by the static padding of 4 on every side, with 1 more
					// pixel taken off its length.
					m_GripperElement.SetBounds(rectLayoutArea.Left + m_iPadding, rectLayoutArea.Top + m_iPadding, iSize, rectLayoutArea.Height - 2 * m_iPadding -1);
					break;
				
				case ItemLayout.VerticalStack: 
					m_GripperElement.SetBounds(rectLayoutArea.Left + m_iPadding, rectLayoutArea.Top + m_iPadding, rectLayoutArea.Width - 2 * m_iPadding -1, iSize);
					break;
			}
		}

		internal virtual void PerformSeparatorLayout()
		{
			//if there is no separator or it is not visible return
			if (m_SeparatorElement == null || !m_SeparatorElement.m_State[NElementStateMasks.m_iStateVisible])
				return;

			//get elements rectangle
			Rectangle rectLayoutArea = this.Bounds;

			int iSize = NSeparatorItem.SeparatorWidth;

			//decide what rectangle is to be returned 
			switch (ItemLayout)
			{
				case ItemLayout.HorizontalStack: 
					// The separator fills the far end of the bar at its fixed size, with no
					// padding.
					m_SeparatorElement.SetBounds(rectLayoutArea.Right - iSize, rectLayoutArea.Top, iSize, rectLayoutArea.Height);	
					break;
				
				case ItemLayout.VerticalStack: 
					m_SeparatorElement.SetBounds(rectLayoutArea.Left, rectLayoutArea.Bottom - iSize, rectLayoutArea.Width, iSize);
					break;
			}
		}		
		#endregion

		#region Fields		
		internal Point	m_ptPrefferedLocation;
	
		internal NGripperElement m_GripperElement;
		internal NSeparatorItem m_SeparatorElement;

		private static int m_iPadding;

		private static object s_nEventDragging;
		#endregion
	}
	#endregion
}
