/*
 * Represents one part of a scroll bar, an arrow button or the thumb, with its bounds and
 * interactive state. The parent scroll bar fills the internal fields and calls UpdateState as the
 * mouse changes, and each state change repaints only this part's rectangle.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	public class NScrollBarButton
	{
		#region Internal Constructors

		internal NScrollBarButton(NScrollBar parent)
		{
			this.m_Parent = parent;
			this.m_cBounds = Rectangle.Empty;
			this.m_State = InteractiveState.Default;
			this.m_bThumb = false;
			this.m_bCaptured = false;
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
			// Setting the same value is ignored so the parent is not repainted needlessly; Update
			// makes the invalidated area paint at once.
			set
			{
				if (m_State == value) return;

				m_State = value;

				m_Parent.Invalidate(m_cBounds);
				m_Parent.Update();
			}
		}

		#endregion

		#region Internal Methods

		internal void UpdateState()
		{
			Point pt = m_Parent.PointToClient(Control.MousePosition);
			bool bInBounds = m_cBounds.Contains(pt);

			// While captured, the thumb stays Pressed even when the cursor leaves it, whereas an
			// arrow button looks pressed only while the cursor is over it.
			if (m_bCaptured)
			{
				if (m_bThumb)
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
				// Hover needs both the parent's mouse-in flag and the cursor inside this part.
				this.State = m_Parent.m_bMouseIn ? (bInBounds ? InteractiveState.Hovered : InteractiveState.Default) : InteractiveState.Default;
			}
		}

		#endregion

		#region Public Properties

		public Rectangle Bounds
		{
			get
			{
				return m_cBounds;
			}
		}
		public Rectangle ArrowRect
		{
			get
			{
				return m_cbtnBounds;
			}
		}
		public bool IsThumb
		{
			get
			{
				return m_bThumb;
			}
		}
		public bool Capture
		{
			get
			{
				return m_bCaptured;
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

		internal Rectangle	m_cBounds,
								m_cbtnBounds;

		internal InteractiveState m_State;

		internal bool		m_bThumb,
								m_bCaptured,
								m_bVisible;

		internal NScrollBar	m_Parent;

		internal Direction m_Direction;

		#endregion
	}
}
