using System;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Services;
using System.Windows.Forms;

using Nevron.Utility;
using Nevron.UI;
namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Represents a native window and provides low level access to the WndProc and DefWndProc win32 API functions.
	/// </summary>
	public class NNativeWindow
	{
		public NNativeWindow()
		{
			// The delegate is kept in a field so the garbage collector cannot collect it while
			// native code still holds the function pointer.
			m_WindowProc = new Nevron.Utility.l1II1Il11(WindowProcCallback);
		}

		#region Constants
		private const int GWL_WNDPROC = -4;
		#endregion

		#region Fields
		[NonSerialized]
		internal Nevron.Utility.l1II1Il11 m_WindowProc;
		[NonSerialized]
		internal IntPtr m_OldWindowProc;
		[NonSerialized]
		internal IntPtr m_Handle;
		[NonSerialized]
		internal bool m_IsSubclassed;
		#endregion

		#region Methods
		/// <summary>
		/// Assign a window handle to the native window thus subclassing the native window. 
		/// From now on the native window will respond to WndProc calls and will be able to define custom behavior by overriding the protected WndProc method.
		/// </summary>
		/// <param name="handle">Handle to an existing window</param>
		public virtual void SubclassWindow(IntPtr handle) 
		{
			if (m_IsSubclassed) 
			{
				// Restoring the previous procedure first keeps a second call from saving this
				// class's own procedure as the "old" one.
				UnsubclassWindow();
			}

			try
			{
				m_Handle = handle;
				// SetWindowLong returns the previous window procedure, which DefWndProc later
				// forwards messages to.
				m_OldWindowProc = NUser32.SetWindowLong(handle, GWL_WNDPROC, m_WindowProc);
				m_IsSubclassed = true;
			}
			catch
			{
				// On failure the object goes back to the unsubclassed state, so WndProc answers
				// zero.
				m_Handle = IntPtr.Zero;
				m_IsSubclassed = false;
			}
		}

		/// <summary>
		/// Release the window handle from the native window. After a call to this method the window will not process any WndProc messages and will not have a handle.
		/// </summary>
		public virtual void UnsubclassWindow() 
		{
			try
			{
				NUser32.SetWindowLong(m_Handle, GWL_WNDPROC, m_OldWindowProc);
			}
			finally
			{
				// The state is reset even if restoring the procedure throws.
				m_IsSubclassed = false;
				m_OldWindowProc = IntPtr.Zero;
				m_Handle = IntPtr.Zero;
			}
		}

		/// <summary>
		/// Called by the NNativeWindow when a pending WndProc call is intercepted. 
		/// Override this method to change windows behavior by processing the Windows messages (callbacks).
		/// </summary>
		/// <param name="m">The message being sent.</param> 
		protected virtual void WndProc(ref Message m) 
		{
			if (!m_IsSubclassed) 
			{
				m.Result = IntPtr.Zero;
				return;
			}

			DefWndProc(ref m);
		}

		/// <summary>
		/// Provides direct access to the default window procedure. 
		/// Call this method to explicitly execute the default behavior of a message.
		/// </summary>
		/// <param name="m">The message that needs default processing.</param>
		public virtual void DefWndProc(ref Message m) 
		{
			try
			{
				// With no saved procedure, messages fall back to the system default window
				// procedure.
				if (m_OldWindowProc == IntPtr.Zero) 
				{
					m.Result = (IntPtr) NUser32.DefWindowProc(m.HWnd, m.Msg, m.WParam, m.LParam);
				} 
				else 
				{
					m.Result = (IntPtr) NUser32.CallWindowProc(m_OldWindowProc, m.HWnd, m.Msg, m.WParam, m.LParam);
				}
			}
			catch
			{
				m.Result = (IntPtr) NUser32.DefWindowProc(m.HWnd, m.Msg, m.WParam, m.LParam);
			}
		}
		// Called through an unmanaged function pointer exposed to user32.dll
		internal int WindowProcCallback(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam) 
		{
			Message m = Message.Create(hwnd, msg, wParam, lParam);
			WndProc(ref m);
			// The result is cut to 32 bits to fit the callback signature.
			return m.Result.ToInt32();
		}
		#endregion
	}
}
