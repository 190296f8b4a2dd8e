using System;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// While a tooltip shows, watches the application's mouse messages: a click anywhere, or the
	/// pointer leaving the control the tooltip belongs to, takes the tooltip away.
	/// </summary>
	internal class TooltipMouseHook : IMessageFilter
	{
		internal TooltipMouseHook(TooltipControl tooltip)
		{
			m_ToolTip = tooltip;
		}

		internal void MouseHook()
		{
			if (m_bHooked)
				return;

			Application.AddMessageFilter(this);
			m_bHooked = true;
		}

		internal void MouseUnhook()
		{
			if (!m_bHooked)
				return;

			Application.RemoveMessageFilter(this);
			m_bHooked = false;
		}

		public bool PreFilterMessage(ref Message m)
		{
			TooltipControl tooltip = m_ToolTip;
			if (tooltip == null)
			{
				MouseUnhook();
				return false;
			}

			switch (m.Msg)
			{
				case WM_MOUSEMOVE:
				case WM_NCMOUSEMOVE:
					if (!tooltip.IsPointerInsideParent())
						tooltip.RemoveTooltip();
					break;
				case WM_LBUTTONDOWN:
				case WM_RBUTTONDOWN:
				case WM_MBUTTONDOWN:
				case WM_NCLBUTTONDOWN:
				case WM_NCRBUTTONDOWN:
				case WM_MOUSEWHEEL:
					tooltip.RemoveTooltip();
					break;
			}
			return false;
		}

		/// <summary>The tooltip the hook works for.</summary>
		internal TooltipControl m_ToolTip;
		bool m_bHooked;

		const int WM_NCMOUSEMOVE = 0x00A0;
		const int WM_NCLBUTTONDOWN = 0x00A1;
		const int WM_NCRBUTTONDOWN = 0x00A4;
		const int WM_MOUSEMOVE = 0x0200;
		const int WM_LBUTTONDOWN = 0x0201;
		const int WM_RBUTTONDOWN = 0x0204;
		const int WM_MBUTTONDOWN = 0x0207;
		const int WM_MOUSEWHEEL = 0x020A;
	}
}
