using System.Windows.Forms;

namespace Nevron.UI
{
	/// <summary>
	/// Extents the IMessageFilter inteface by implementing hook callbacks.
	/// Every method pattern is OnXXXEvent(ref INHookParams) where XXX is the name of the hook.
	/// </summary>
	public interface INMessageFilter : IMessageFilter
	{
		/// <summary>
		/// WH_CALLWNDPROC, (Like WM_SENDMESSAGE) called before the destination window procedure
		/// processes the message, and the hook returns once the window procedure has processed.
		/// </summary>
		/// <param name="par"></param>
		void OnCallWndProcEvent(ref INHookParams par);

		/// <summary>
		/// WH_CALLWNDPROCRET, (Like the window procedure SendMessage) called after the destination window
		/// procedure has already processed then message.
		/// </summary>
		/// <param name="par"></param>
		void OnCallWndProcRetEvent(ref INHookParams par);

		/// <summary>
		/// WH_GETMESSAGE, (Like PeekMessage) called process the message from the queue, but before the messages
		/// are dispatched to the windows.
		/// </summary>
		/// <param name="par"></param>
		void OnGetMessageEvent(ref INHookParams par);

		/// <summary>
		/// WH_KEYBOARD, (Like WM_KEYDOWN) called before the keyboard messages are sent to the application/windows.
		/// </summary>
		/// <param name="par"></param>
		void OnKeyboardEvent(ref INHookParams par);

		/// <summary>
		/// WH_KEYBOARD_LL
		/// </summary>
		/// <param name="par"></param>
		void OnLowLevelKeyboardEvent(ref INHookParams par);

		/// <summary>
		/// WH_MOUSE
		/// </summary>
		/// <param name="par"></param>
		void OnMouseEvent(ref INHookParams par);

		/// <summary>
		/// WH_MOUSE_LL
		/// </summary>
		/// <param name="par"></param>
		void OnLowLevelMouseEvent(ref INHookParams par);

		/// <summary>
		/// WH_MSGFILTER
		/// </summary>
		/// <param name="par"></param>
		void OnMessageFilterEvent(ref INHookParams par);

		/// <summary>
		/// WH_SYSMSGFILTER
		/// Scroll bars, the Alt-TAB key, and the Alt-Esc key, may cause this 
		/// hook to be returend even if the focus is not on the initialoztion
		/// thread.
		/// </summary>
		/// <param name="par"></param>
		void OnSystemMessageFilterEvent(ref INHookParams par);

		/// <summary>
		/// WH_SHELL, shell application notification. (Create/Destroy, Activate/Deactivate)
		/// </summary>
		/// <param name="par"></param>
		void OnShellEvent(ref INHookParams par);
	}
}
