using System;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The run-time state of a command in its parent: its interactive state, the rectangle it is
	/// measured into and placed at, its measured text sizes and its visibility flags.
	/// The callers name the one command rectangle in several ways (m_Bounds, Bounds, Region,
	/// DisplayState, m_HitRect, ...); each of those names is that same rectangle.
	/// </summary>
	public class NCommandState
	{
		#region Constructors

		public NCommandState(NCommand command)
		{
			m_Command = command;
			m_State = CommandState.Default;
			m_CurrStyle = CommandStyle.Default;
			m_RowIndex = -1;
			indexInCopyColl = -1;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Whether the command is shown: not hidden and not clipped off its parent.
		/// </summary>
		public bool Visible
		{
			get
			{
				return !m_bHidden && !m_bClipped;
			}
		}

		internal ref Rectangle m_Bounds { get { return ref m_CommandRect; } }
		public ref Rectangle Bounds { get { return ref m_CommandRect; } }
		internal ref Rectangle Region { get { return ref m_CommandRect; } }
		internal ref Rectangle DisplayState { get { return ref m_CommandRect; } }
		internal ref Rectangle AbsoluteBounds { get { return ref m_CommandRect; } }
		internal ref Rectangle m_HitRect { get { return ref m_CommandRect; } }
		internal ref Rectangle m_CommandBounds { get { return ref m_CommandRect; } }
		internal ref Rectangle m_measuredRect { get { return ref m_CommandRect; } }
		internal ref Rectangle m_rcActualBounds { get { return ref m_CommandRect; } }

		#endregion

		#region Fields

		internal NCommand m_Command;
		internal CommandState m_State;
		internal CommandStyle m_CurrStyle;
		internal Rectangle m_CommandRect;
		internal Size m_TextSize;
		internal Size m_ShortcutSize;
		internal Size m_PopupSize;
		internal int m_RowIndex;
		internal int indexInCopyColl;

		internal bool m_bHidden;
		internal bool m_bClipped;
		internal bool m_bCaptured;
		internal bool m_bPendant;
		internal bool m_PendantCommand;
		internal bool m_bFullRow;
		internal bool m_bIsExpanded;
		internal bool m_bForceValid;
		internal bool m_bControlVisible;
		internal bool m_bFitsInParent = true;
		internal bool m_bHideSeparator;

		#endregion
	}
}
