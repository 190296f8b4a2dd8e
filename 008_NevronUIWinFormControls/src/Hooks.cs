using System;
using System.Threading;
using System.Windows.Forms;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The message hook a command parent, context menu or combo box runs its drop-down loop with.
	/// </summary>
	public interface INHook
	{
		void WndProcHook();
		void MouseHook();
		void BeginMessageLoop();
		void EndMessageLoop();
		void RemoveSelf();
		void UnhookAll();
		void SetMenuOwner(NMenuWindow menu);
	}

	/// <summary>
	/// Watches the application's messages for a hook. There are no Windows message hooks here
	/// (WH_CALLWNDPROC, WH_MOUSE), so the filter is added to the application's message filters and
	/// hands each message it sees to WndProcPreview, and each mouse message also to PreviewMouse,
	/// the way those hooks would. Only posted messages (input) pass a message filter.
	/// </summary>
	public class WndProcPreviewFilter : IMessageFilter
	{
		#region Hooking

		public virtual void WndProcHook()
		{
			m_bWndProcHooked = true;
			AddFilter();
		}
		public virtual void MouseHook()
		{
			m_bMouseHooked = true;
			AddFilter();
		}
		public virtual void RemoveSelf()
		{
			m_bWndProcHooked = false;
			m_bMouseHooked = false;
			if (!m_bFilterAdded)
				return;
			m_bFilterAdded = false;
			Application.RemoveMessageFilter(this);
		}
		public virtual void UnhookAll()
		{
			RemoveSelf();
		}
		internal void AddFilter()
		{
			if (m_bFilterAdded)
				return;
			m_bFilterAdded = true;
			Application.AddMessageFilter(this);
		}

		#endregion

		#region Previews

		protected virtual int WndProcPreview(int code, IntPtr wparam, ref NWin32.CWPSTRUCT cwp)
		{
			return 0;
		}
		protected virtual int PreviewMouse(int code, IntPtr wparam, ref NWin32.MOUSEHOOKSTRUCT hook)
		{
			return 0;
		}
		/// <summary>
		/// Hands the message to the previews. Returns whether the filter is hooked: a derived
		/// filter goes on to decide whether it eats the message only then.
		/// </summary>
		public virtual bool PreFilterMessage(ref Message m)
		{
			if (!m_bFilterAdded)
				return false;

			if (m_bMouseHooked && IsMouseMessage(m.Msg))
			{
				NWin32.MOUSEHOOKSTRUCT hook = new NWin32.MOUSEHOOKSTRUCT();
				hook.hwnd = m.HWnd;
				hook.pt.x = Control.MousePosition.X;
				hook.pt.y = Control.MousePosition.Y;
				PreviewMouse(0, (IntPtr)m.Msg, ref hook);
			}
			if (m_bWndProcHooked)
			{
				NWin32.CWPSTRUCT cwp = new NWin32.CWPSTRUCT();
				cwp.msg = m.Msg;
				cwp.wParam = m.WParam;
				cwp.lParam = m.LParam;
				cwp.hwnd = m.HWnd;
				WndProcPreview(0, IntPtr.Zero, ref cwp);
			}
			return m_bFilterAdded;
		}
		internal static bool IsMouseMessage(int msg)
		{
			return (msg >= NWMConstants.WM_MOUSEMOVE && msg <= 0x020E)
				|| (msg >= NWMConstants.WM_NCMOUSEMOVE && msg <= 0x00AD);
		}

		#endregion

		internal bool m_bWndProcHooked;
		internal bool m_bMouseHooked;
		internal bool m_bFilterAdded;
	}

	/// <summary>
	/// The hook of a drop-down loop: while the loop runs, the application's messages still flow
	/// (BeginMessageLoop pumps them) and the filter sees them first; EndMessageLoop ends the loop
	/// and takes the filter away.
	/// </summary>
	public class NMessageLoopHook : WndProcPreviewFilter, INHook
	{
		#region Loop

		/// <summary>
		/// Runs the application's messages until EndMessageLoop is called.
		/// </summary>
		public virtual void BeginMessageLoop()
		{
			if (m_bInLoop)
				return;

			m_bInLoop = true;
			while (m_bInLoop)
			{
				Application.DoEvents();
				if (m_bInLoop)
					Thread.Sleep(10);
			}
		}
		public virtual void EndMessageLoop()
		{
			m_bInLoop = false;
			RemoveSelf();
		}
		/// <summary>
		/// The menu window opened from the hooked parent; input to it belongs to the loop.
		/// </summary>
		public virtual void SetMenuOwner(NMenuWindow menu)
		{
			m_MenuOwner = menu;
		}

		#endregion

		#region Helpers

		/// <summary>
		/// Whether the control is a menu window of the loop (the menu owner or any open menu).
		/// </summary>
		internal bool ContainsMenu(Control control)
		{
			if (control == null)
				return false;
			return control == m_MenuOwner || control is NMenuWindow;
		}
		/// <summary>
		/// Whether a click that ended the loop outside the menus is eaten; it is passed on.
		/// </summary>
		internal bool GetMouseFiltered(Message m)
		{
			return false;
		}

		#endregion

		internal NMenuWindow m_MenuOwner;
		internal bool m_bInLoop;
		/// <summary>
		/// Set to let Enter and Escape pass on to the menu after the loop handled them.
		/// </summary>
		internal bool m_bPassNavigationKeys;
	}

	/// <summary>The drop-down loop hook of a toolbar.</summary>
	internal class NToolbarHook : NMenuLoopHookProvider
	{
		internal NToolbarHook(NCommandParent parent) : base(parent)
		{
		}
	}

	/// <summary>The loop hook of a context menu.</summary>
	internal class NContextMenuHook : NMenuLoopHookProvider
	{
		internal NContextMenuHook(NCommandParent parent) : base(parent)
		{
		}
	}

	/// <summary>The loop hook of a command pane.</summary>
	internal class CommandPaneHook : NMenuLoopHookProvider
	{
		internal CommandPaneHook(NCommandParent parent) : base(parent)
		{
		}
	}

	/// <summary>
	/// The drop-down loop hook of a combo box: a press outside the combo box and its drop-down
	/// ends the loop.
	/// </summary>
	internal class NComboBoxHook : NMessageLoopHook
	{
		internal NComboBoxHook(NComboBox owner)
		{
			m_Owner = owner;
		}

		public override bool PreFilterMessage(ref Message m)
		{
			if (!base.PreFilterMessage(ref m))
				return false;

			switch (m.Msg)
			{
				case NWMConstants.WM_LBUTTONDOWN:
				case NWMConstants.WM_RBUTTONDOWN:
				case NWMConstants.WM_MBUTTONDOWN:
				case NWMConstants.WM_NCLBUTTONDOWN:
				case NWMConstants.WM_NCRBUTTONDOWN:
					Control target = Control.FromHandle(m.HWnd);
					if (target == null || !IsOwnWindow(target))
						((INHookProvider)m_Owner).ExitLoop();
					break;
			}
			return false;
		}
		internal bool IsOwnWindow(Control target)
		{
			Control top = NControlHelper.GetTopLevelParent(target);
			return target == m_Owner || m_Owner.Contains(target) || top is NPopupWindowBase;
		}

		internal NComboBox m_Owner;
	}

	/// <summary>
	/// The keyboard filter of a command bars manager: key downs and system characters go to the
	/// manager's key preview first.
	/// </summary>
	internal class NKeyboardHooker : WndProcPreviewFilter
	{
		internal NKeyboardHooker(NCommandBarsManager manager)
		{
			m_Manager = manager;
		}

		public override bool PreFilterMessage(ref Message m)
		{
			if (!base.PreFilterMessage(ref m))
				return false;

			switch (m.Msg)
			{
				case NWMConstants.WM_KEYDOWN:
				case NWMConstants.WM_SYSKEYDOWN:
				case NWMConstants.WM_SYSCHAR:
					KeyEventArgs e = new KeyEventArgs((Keys)m.WParam.ToInt32() | Control.ModifierKeys);
					return m_Manager.OnKeyPreview(e, ref m);
			}
			return false;
		}

		internal NCommandBarsManager m_Manager;
	}
}
