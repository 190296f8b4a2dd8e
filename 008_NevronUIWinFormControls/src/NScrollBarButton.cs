using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Interactive state of one scroll bar part. A state change repaints only this part's bounds.
	/// </summary>
	public class NScrollBarButton
	{
		#region Internal Constructors

		internal NScrollBarButton(NScrollBar parent)
		{
			this.m_Parent = parent;
			this.BoundsRect = Rectangle.Empty;
			this.m_State = InteractiveState.Default;
			this.ThumbFlag = false;
			this.CaptureFlag = false;
			this.m_bVisible = true;
			this.m_Direction = Direction.Left;
		}

		#endregion

		#region Internal Properties

		internal InteractiveState State
		{
			get
			{
				return m_State;
			}
			set
			{
				// Setting the same state returns early and causes no repaint.
				if (m_State == value) return;

				m_State = value;

				m_Parent.Invalidate(BoundsRect);
				// Update paints the invalidated area at once, so the new state shows without
				// waiting for a later paint.
				m_Parent.Update();
			}
		}

		#endregion

		#region Internal Methods

		internal void UpdateState()
		{
			Point pt = m_Parent.PointToClient(Control.MousePosition);
			bool bInBounds = BoundsRect.Contains(pt);

			// While captured, the thumb stays Pressed even when the pointer leaves its bounds.
			// Other buttons show Pressed only while the pointer is over them.
			if (CaptureFlag)
			{
				if (ThumbFlag)
				{
					this.State = InteractiveState.Pressed;
				}
				else
				{
					this.State = bInBounds ? InteractiveState.Pressed : InteractiveState.Default;
				}
			}
			else
			{
				// Without capture, Hovered needs both the parent's mouse-in flag and the pointer
				// inside the bounds.
				this.State = m_Parent.m_bMouseIn ? (bInBounds ? InteractiveState.Hovered : InteractiveState.Default) : InteractiveState.Default;
			}
		}

		#endregion

		#region Public Properties

		public Rectangle Bounds
		{
			get
			{
				return BoundsRect;
			}
		}
		public Rectangle ArrowRect
		{
			get
			{
				return ArrowRectangle;
			}
		}
		public bool IsThumb
		{
			get
			{
				return ThumbFlag;
			}
		}
		public bool Capture
		{
			get
			{
				return CaptureFlag;
			}
		}
		public Direction Direction
		{
			get
			{
				return m_Direction;
			}
		}
		public NScrollBar Parent
		{
			get
			{
				return m_Parent;
			}
		}
		public InteractiveState InteractiveState
		{
			get
			{
				return m_State;
			}
		}

		#endregion

		#region Fields

		internal Rectangle	BoundsRect,
								ArrowRectangle;

		internal InteractiveState m_State;

		internal bool		ThumbFlag,
								CaptureFlag,
								m_bVisible;

		internal NScrollBar	m_Parent;

		internal Direction m_Direction;

		#endregion
	}
}
