using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A top-level popup (drop-down lists, floating toolbars, menus): no border, no task bar
	/// button, placed by the caller, shown without taking the focus from the window it drops from.
	/// </summary>
	[ToolboxItem(false)]
	public class NPopupWindowBase : Form
	{
		public NPopupWindowBase()
		{
			FormBorderStyle = FormBorderStyle.None;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.Manual;
			ControlBox = false;
			MinimizeBox = false;
			MaximizeBox = false;
			TopMost = true;
		}

		protected override bool ShowWithoutActivation
		{
			get { return true; }
		}

		/// <summary>
		/// Shows the popup with its top-left corner at the screen point.
		/// </summary>
		public virtual void Show(Point pt)
		{
			Location = pt;
			Show();
		}

		/// <summary>
		/// Shows the popup over the screen rectangle.
		/// </summary>
		public virtual void Show(Rectangle bounds)
		{
			Bounds = bounds;
			Show();
		}
	}

	/// <summary>
	/// A popup that watches the application's messages while it is open (IMessageFilter) and sees
	/// the window messages a message loop hook hands it (WndProcPreview), so it can close when the
	/// user clicks or types elsewhere.
	/// </summary>
	[ToolboxItem(false)]
	public class NPopupWindow : NPopupWindowBase, IMessageFilter
	{
		public NPopupWindow()
		{
		}

		/// <summary>
		/// Looks at a message before it is dispatched; true keeps it from its window.
		/// </summary>
		public virtual bool PreFilterMessage(ref Message m)
		{
			return false;
		}

		/// <summary>
		/// Looks at a message a call-window-procedure hook reports; returns the hook's result.
		/// </summary>
		protected virtual int WndProcPreview(int code, IntPtr wparam, ref Nevron.Utility.NWin32.CWPSTRUCT cwp)
		{
			return 0;
		}

		protected override void OnVisibleChanged(EventArgs e)
		{
			base.OnVisibleChanged(e);

			if (Visible)
				Application.AddMessageFilter(this);
			else
				Application.RemoveMessageFilter(this);
		}

		protected override void Dispose(bool disposing)
		{
			Application.RemoveMessageFilter(this);
			base.Dispose(disposing);
		}
	}
}
