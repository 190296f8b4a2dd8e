using System;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The state of one scroll bar of an NUIPanel: range, page, position and small change, whether
	/// the bar is allowed (m_bVisible, m_bEnabled) and whether it shows, which it does when the
	/// range is larger than the page.
	/// </summary>
	public class NScrollInfo
	{
		public NScrollInfo()
		{
			m_bVisible = true;
			m_bEnabled = true;
			m_nSmallChange = 1;
		}

		/// <summary>
		/// Gets or sets whether the bar may show at all.
		/// </summary>
		public bool Visible
		{
			get { return m_bVisible; }
			set
			{
				if (m_bVisible == value)
					return;

				m_bVisible = value;
				if (m_Parent != null)
					m_Parent.PerformLayout();
			}
		}

		/// <summary>
		/// Whether the bar shows: it may, and the range is larger than the page.
		/// </summary>
		public bool IsVisible()
		{
			return m_bVisible && m_bEnabled && m_nMax - m_nMin > m_nPage;
		}

		internal NUIPanel m_Parent;
		internal Orientation m_Orientation;
		internal bool m_bVisible;
		internal bool m_bEnabled;
		internal int m_nMin;
		internal int m_nMax;
		internal int m_nPage;
		internal int m_nPos;
		internal int m_nSmallChange;
	}

	/// <summary>Defines a class that can be used to manage vertical scrollbars.</summary>
	public class NVScrollInfo : NScrollInfo
	{
		public NVScrollInfo()
		{
			m_Orientation = Orientation.Vertical;
		}
	}
}
