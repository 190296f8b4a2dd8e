using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Security.Permissions;
using System.Windows.Forms;
using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// Represents a caption bar element. The caption element layout the buttons according to 
	/// the orientation property
	/// </summary>
	public class NCaptionElement: NToolItemContainer
	{
		#region Constructors

		public NCaptionElement()
		{
		}
		#endregion

		#region Public Events
		/// <summary>
		/// Key object for the Events list; one shared instance per type, so every caption element
		/// stores its handlers under the same key.
		/// </summary>
		private static object EventButtonItemClick = new object();
		/// <summary>
		/// Event fires each time a NCaptionButtonItem child is clicked
		/// </summary>
		public event NUIItemEventHandler ButtonItemClick
		{
			add
			{
				this.Events.AddHandler(EventButtonItemClick, value);
			}
			remove
			{
				this.Events.RemoveHandler(EventButtonItemClick, value);
			}
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// Gets the minimum size of the element
		/// </summary>
		public override Size MinimumSize
		{
			get
			{
				// Returns the larger of the buttons' required size and the stored minimum on each
				// axis, plus the insets. With buttons 40x13, a stored minimum of 20x20 and insets
				// of 4, the result is 48x28.
				Size size = this.GetButtonsSize();
				Size	mSize = this.m_MinimumSize;
				int width = Math.Max(size.Width, mSize.Width);
				int height = Math.Max(size.Height, mSize.Height);

				width += this._Padding.Left + this._Padding.Right;
				height += this._Padding.Top + this._Padding.Bottom;

				return new Size(width, height);
			}
			set
			{
				// The getter never returns the stored value as it is, so reading the property back
				// will not give the value just set.
				base.MinimumSize = value;
			}
		}
		#endregion

		#region Internal Methods and Data
		internal int m_ButtonSpacing;
		internal Size m_ButtonSize;
		internal CaptionStyle m_CaptionStyle;
		internal ContentAlignment m_ButtonsAlign;
		internal Orientation m_Orientation;

		internal NPadding m_ButtonsMargins;

		[NonSerialized]
		internal bool m_Active = false;
		[NonSerialized]
		private NCaptionContent m_Content;
		#endregion

		#region Public Methods
		/// <summary>
		/// Gets the required button size to fit all children NCaptionButtonItem
		/// </summary>
		/// <returns></returns>
		public virtual Size GetButtonsSize()
		{
			// Spacing is added only for children that are neither first nor last, judged by their
			// index among all children and not among the visible buttons.
			int childrenCount = this.m_arrChildren.Count;
			NCaptionButtonItem button;
			Size		size = this.ButtonSize;

			int width = 0;
			int height = 0;
			int spacing = 0;
			for(int i = 0; i < childrenCount; i++)
			{
				button = this.m_arrChildren[i] as NCaptionButtonItem;
				if(button == null || !button.Visible)
					continue;

				// Non-button children, such as the content element, are skipped, yet they still
				// count toward the index test above.
				spacing = (i > 0 && i < childrenCount - 1) ? this.ButtonSpacing : 0;


				switch(m_Orientation)
				{
					case Orientation.Horizontal:
					{
						width += size.Width + spacing;
						height = size.Height;
						break;
					}
					case Orientation.Vertical:
					{
						width = size.Width;
						// Vertical stacking adds the button width, not its height, to the running
						// height.
						height += size.Width + spacing;
						break;
					}
				}
			}

			
			// The margins are added around the buttons' size.
			return new Size(width + this.m_ButtonsMargins.Left + this.m_ButtonsMargins.Right,
				height + this.m_ButtonsMargins.Top + this.m_ButtonsMargins.Bottom);
		}
		/// <summary>
		/// Gets the caption buttons rect
		/// </summary>
		/// <returns></returns>
		public virtual Rectangle GetButtonsRect()
		{
			Size buttonsSize = this.GetButtonsSize();
			Rectangle contentRect = this.LayoutRectangle;
			// Alignment is mirrored for right-to-left before placement, so that with RightToLeft a
			// MiddleRight setting can end up on the left.
			ContentAlignment align = NLayoutHelper.RtlTranslateContent(this.RightToLeft, this.m_ButtonsAlign);

			int x = 0, y = 0;

			// An alignment outside the nine ContentAlignment values leaves x and y at 0.
			switch(align)
			{
				case ContentAlignment.TopRight:
					x = contentRect.Right - buttonsSize.Width;
					y = contentRect.Top;
					break;
				case ContentAlignment.MiddleRight:
					x = contentRect.Right - buttonsSize.Width;
					// Centring uses integer division, so an odd leftover pixel goes below the
					// buttons. For example, a height of 21 and buttons 13 high give an offset of
					// 4.
					y = contentRect.Top + (contentRect.Height - buttonsSize.Height) / 2;
					break;
				case ContentAlignment.BottomRight:
					x = contentRect.Right - buttonsSize.Width;
					y = contentRect.Bottom - buttonsSize.Height;
					break;
				case ContentAlignment.TopLeft:
					x = contentRect.Left;
					y = contentRect.Top;
					break;
				case ContentAlignment.MiddleLeft:
					x = contentRect.Left;
					y = contentRect.Top + (contentRect.Height - buttonsSize.Height) / 2;
					break;
				case ContentAlignment.BottomLeft:
					x = contentRect.Left;
					y = contentRect.Bottom - buttonsSize.Height;
					break;
				case ContentAlignment.TopCenter:
					x = contentRect.Left + (contentRect.Width - buttonsSize.Width) / 2;
					y = contentRect.Top;
					break;
				case ContentAlignment.MiddleCenter:
					x = contentRect.Left + (contentRect.Width - buttonsSize.Width) / 2;
					y = contentRect.Top + (contentRect.Height - buttonsSize.Height) / 2;
					break;
				case ContentAlignment.BottomCenter:
					x = contentRect.Left + (contentRect.Width - buttonsSize.Width) / 2;
					y = contentRect.Bottom - buttonsSize.Height;
					break;
			}

			return new Rectangle(x, y, buttonsSize.Width, buttonsSize.Height);
		}
		/// <summary>
		/// Gets the content rect
		/// </summary>
		/// <returns></returns>
		public virtual Rectangle GetContentRect()
		{
			Rectangle clientRect = this.LayoutRectangle;
			Rectangle buttonsRect = this.GetButtonsRect();
			ContentAlignment align = NLayoutHelper.RtlTranslateContent(this.RightToLeft, this.m_ButtonsAlign);

			int x = 0, y = 0, width = 0, height = 0;

			// The content takes the layout rectangle minus the strip used by the buttons. For a
			// center alignment the strip is taken from the top or the bottom, and for MiddleCenter
			// the content overlaps the buttons.
			switch(align)
			{
				case ContentAlignment.TopRight:
				case ContentAlignment.MiddleRight:
				case ContentAlignment.BottomRight:
				{
					x = clientRect.Left;
					y = clientRect.Top;
					width = clientRect.Width - buttonsRect.Width;
					height = clientRect.Height;
					break;
				}

				case ContentAlignment.TopLeft:
				case ContentAlignment.MiddleLeft:
				case ContentAlignment.BottomLeft:
				{
					x = clientRect.Left + buttonsRect.Width;
					y = clientRect.Top;
					width = clientRect.Width - buttonsRect.Width;
					height = clientRect.Height;
					break;
				}
				case ContentAlignment.TopCenter:
					x = clientRect.Left;
					y = clientRect.Top + buttonsRect.Height;
					width = clientRect.Width;
					height = clientRect.Height - buttonsRect.Height;
					break;
				case ContentAlignment.BottomCenter:
					x = clientRect.Left;
					y = clientRect.Top;
					width = clientRect.Width;
					height = clientRect.Height - buttonsRect.Height;
					break;
				case ContentAlignment.MiddleCenter:
					x = clientRect.Left;
					y = clientRect.Top;
					width = clientRect.Width;
					height = clientRect.Height;
					break;
			}

			return new Rectangle(x, y, width, height);
		}

		/// <summary>
		/// Activates the element
		/// </summary>
		public virtual void Activate()
		{
			this.m_Active = true;
			this.Invalidate();
		}
		/// <summary>
		/// Deactivates the element
		/// </summary>
		public virtual void Deactivate()
		{
			this.m_Active = false;
			this.Invalidate();
		}

		/// <summary>
		/// Determines whether the specified node can be inserted at the specified index
		/// </summary>
		/// <param name="index"></param>
		/// <param name="node"></param>
		/// <returns></returns>
		public override bool CanInsertChild(int index, INNode node)
		{
			// Only the caption's own content element and caption buttons may become children,
			// which lets layout code cast every child to NVisualElement.
			if(node == m_Content)
				return true;
			return node is NCaptionButtonItem;
		}
		#endregion

		#region Overriden protected Methods
		/// <summary>
		/// Default size of caption buttons
		/// </summary>
		protected virtual Size DefaultButtonSize
		{
			get
			{
				return new Size(13, 13);
			}
		}
		/// <summary>
		/// Layout the buttons in the caption element
		/// </summary>
		protected virtual void LayoutButtons()
		{
			// clientRect and y are computed here but never used; placement is driven only by
			// buttonsRect and the margins.
			Rectangle clientRect = this.LayoutRectangle;
			Rectangle buttonsRect = this.GetButtonsRect();
			int		childrenCount = this.m_arrChildren.Count;
			Size		size = this.ButtonSize;
			int		y = buttonsRect.Top;

			NVisualElement item;
			// Buttons are placed from right to left starting at the right edge minus the right
			// margin, so the first child ends up rightmost.
			int x = buttonsRect.Right - this.m_ButtonsMargins.Right;
			int y2 = buttonsRect.Top + this.m_ButtonsMargins.Top;

			for(int i = 0; i < childrenCount; i++)
			{
				item =  (NVisualElement)this.m_arrChildren[i];
				if(item == this.m_Content)
					continue;

				if(!item.Visible)
					continue;

				switch(m_Orientation)
				{
					case Orientation.Horizontal:
					{
						x -= size.Width;
						// This check uses the raw child index. Because the content element is
						// usually at index 0, the first button also gets a spacing gap.
						if(i > 0)
							x -= this.m_ButtonSpacing;
				
						break;
					}
					// In vertical orientation buttons are stacked downward from the top margin.
					case Orientation.Vertical:
						x = buttonsRect.Right - this.m_ButtonsMargins.Right - size.Width;
						break;
				}

				item.Bounds = new Rectangle(x, y2, size.Width, size.Height);
				if(m_Orientation == Orientation.Vertical)
					y2 += size.Height + this.m_ButtonSpacing;
			}
		}
		/// <summary>
		/// Fires the ButtonItemClick event. This method is invoked when a NCaptionButtonItem child is clicked
		/// </summary>
		/// <param name="item"></param>
		protected internal virtual void OnButtonItemClick(NCaptionButtonItem item)
		{
			// No event args are created when nobody is subscribed.
			NUIItemEventHandler handler = this.Events[EventButtonItemClick] as NUIItemEventHandler;

			if(handler == null)
				return;

			NUIItemEventArgs	args = new NUIItemEventArgs(item);

			// call the event
			handler(this, args);

		}
		/// <summary>
		/// Called to intialize the attribute. Called when an attribute is created that is not deserialized
		/// </summary>
		protected override void InitializeDefault()
		{
			base.InitializeDefault();

			// attribute members
			this.m_ButtonsMargins = new NPadding();
			this.m_ButtonsMargins.UpdateReferences(this);

			this.m_CaptionStyle = CaptionStyle.Standard;
			this.m_PartStateInfo.ClassId = (int)ClassId.Caption;
			this.m_PartStateInfo.PartId = (int)CaptionPartId.Caption;
			this.m_PartStateInfo.StateId = 0;
			this.m_ButtonsAlign = ContentAlignment.MiddleRight;
			// This default of 4 on every side also feeds MinimumSize and CalcPreferredSize.
			this._Padding.All = 4;
			this.m_Content = new NCaptionContent();
			// AddChild raises OnInserted, which runs layout before the button size and orientation
			// below are assigned, so that first pass uses their default values.
			this.AddChild(this.m_Content);
			this.m_ButtonSize = this.DefaultButtonSize;
			this.m_Orientation = Orientation.Horizontal;
			this.m_ButtonSpacing = 1;
		}

		/// <summary>
		/// Layout the element
		/// </summary>
		protected override void PerformLayoutCore()
		{
			// Buttons are positioned before the content because GetContentRect subtracts the
			// buttons rectangle.
			this.LayoutButtons();

			// layout the content
			m_Content.Bounds = this.GetContentRect();
		}

		/// <summary>
		/// Performs the layout after a child is inserted
		/// </summary>
		protected override void OnInserted(int index, INNode node)
		{
			// Every insertion relays out the element, so adding buttons one at a time costs one
			// layout pass each.
			base.OnInserted(index, node);

			this.PerformLayout();
		}

		/// <summary>
		/// Gets the preferred size of the element
		/// </summary>
		/// <returns></returns>
		protected override Size CalcPreferredSize()
		{
			// Horizontal puts content and buttons side by side. Content 100x16 with buttons 28x13
			// and insets of 4 gives 136x24.
			Size	contentSize = this.m_Content.PrefferedSize;
			Size	buttonsSize = this.GetButtonsSize();
			int width = 0;
			int height = 0;

			switch(m_Orientation)
			{
					case Orientation.Horizontal:
					{
						width  = contentSize.Width + buttonsSize.Width + this._Padding.Left + this._Padding.Right;
						height = Math.Max(contentSize.Height, buttonsSize.Height) + this._Padding.Top + this._Padding.Bottom;
						break;
					}
					case Orientation.Vertical:
					{
						width  = Math.Max(contentSize.Width, buttonsSize.Width) + this._Padding.Left + this._Padding.Right;
						height = contentSize.Height + buttonsSize.Height + this._Padding.Top + this._Padding.Bottom;
						break;
					}
			}
			return new Size(width, height);
		}
		#endregion

		#region Attribute Properties
		/// <summary>
		/// Gets or sets the button size
		/// </summary>
		public virtual Size ButtonSize
		{
			get
			{
				return m_ButtonSize;
			}
			set
			{
				// Equal values return early, which avoids relayout and repaint.
				if (this.m_ButtonSize == value)
					return;

				this.m_ButtonSize = value;

				this.PerformLayout();
				this.Invalidate();
			}
		}
		/// <summary>
		/// Gets the element that represent caption content
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		public NUIItem Content
		{
			get
			{
				return this.m_Content;
			}
		}
		/// <summary>
		/// Gets whether the caption is active
		/// </summary>
		public bool IsActive
		{
			get
			{
				return m_Active;
			}
		}
		/// <summary>
		/// Gets or sets the caption style
		/// </summary>
		public CaptionStyle CaptionStyle
		{
			get
			{
				return m_CaptionStyle;
			}
			set
			{
				if (this.m_CaptionStyle == value)
					return;

				this.m_CaptionStyle = value;

				this.Invalidate();
			}
		}
		/// <summary>
		/// Gets or sets the button spacing
		/// </summary>
		public int ButtonSpacing
		{
			get
			{
				return m_ButtonSpacing;
			}
			set
			{
				if (this.m_ButtonSpacing == value)
					return;

				this.m_ButtonSpacing = value;
				// Changing the spacing relays out but does not invalidate, unlike ButtonSize.
				this.PerformLayout();
			}
		}
		/// <summary>
		/// Gets or sets the caption buttons alignment in their area
		/// </summary>
		public ContentAlignment ButtonsAlign
		{
			get
			{
				return m_ButtonsAlign;
			}
			set
			{
				if (this.m_ButtonsAlign == value)
					return;

				// Handlers can cancel the change or substitute a different value. NewValue is cast
				// back to ContentAlignment, so a substituted value must be of that type.
				NPropertyChangingEventArgs captionAlign = new NPropertyChangingEventArgs(PropertyNames.PropButtonsAlign, value);
				this.OnPropertyChanging(captionAlign);

				if(captionAlign.Cancel)
					return;

				this.m_ButtonsAlign = (ContentAlignment)captionAlign.NewValue;

				// The number passed here becomes the PropId of the changed event.
				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropButtonsAlign, PropertyConstants.ButtonsAlign));

				this.PerformLayout();
				this.Invalidate();
			}
		}

		/// <summary>
		/// Gets the buttons margins which controls the inner spacing of the buttons within the rect occupied by them.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets the NPadding object which controls the inner spacing of the buttons within the rect occupied by them.")]
		public NPadding ButtonsMargins
		{
			get
			{
				return m_ButtonsMargins;
			}
		}
		#endregion
	}
}
