using System.Windows.Forms;
using static Nevron.Utility.NWin32;

namespace Nevron.UI.WinForm.Controls
{
	#region CommandBarsMessageFilter

	/// <summary>
	/// Hides command bar popups on app activation changes, non-client clicks, system keys and
	/// system commands.
	/// </summary>
	internal class CommandBarsMessageFilter : WndProcPreviewFilter
	{
		#region Constructor

		public CommandBarsMessageFilter(NCommandBarsManager manager)
		{
			this.Manager = manager;					
		}

		#endregion

		#region Overriden Methods

		protected override int WndProcPreview(int code, System.IntPtr wparam, ref CWPSTRUCT cwp)
		{
			int msg = cwp.msg;

			switch(msg)
			{
				// WM_ACTIVATEAPP arrives on both activation and deactivation, so popups are hidden
				// either way.
				case WM_ACTIVATEAPP: // dismiss popups no matter what
					this.Manager.HidePopup(false);
					break;
			}

			return base.WndProcPreview (code, wparam, ref cwp);
		}

		public override bool PreFilterMessage(ref Message m)
		{
			if (!base.PreFilterMessage (ref m))
				return false;

			// get the window that received the message
			Control hostControl = Control.FromHandle (m.HWnd);

			// A window with no Control wrapper is never filtered.
			if (hostControl == null)
				// it's a win32 window
				return false;
			
			// messages for the toolbars and their docks are not filtered
			if ( this.IsInsideToolbar (hostControl))
				return false;

			switch (m.Msg)
			{
				// After the popups are hidden, these messages still pass on, because false is
				// returned.
				case WM_NCLBUTTONDOWN:
				case WM_NCRBUTTONDOWN:
				case WM_SYSKEYDOWN:
				case WM_SYSCOMMAND:
					// clicking a non client area, pressing a system key or a system command dismisses the popups
					this.Manager.HidePopup (false);					
					return false;
			}

			// is it inside the host control?
			if (this.Manager.m_Form.Contains (hostControl))
				return true;

			Form form = this.Manager.m_Form.FindForm ();

			if (form == null)
				return false;

			if (form.Contains (hostControl))
				return true;
			
			return false;
		}

		/// <summary>
		/// A toolbar is matched by identity as well, because Contains does not count the control
		/// itself.
		/// </summary>
		internal bool IsInsideToolbar(Control c)
		{
			// is it from any of the docking toolbars (their floating containers)
			foreach(NToolbarDock pDock in this.Manager.m_BarDocks)
			{
				if (pDock.Contains(c))
					return true;
			}

			foreach(NToolbar pToolBar in this.Manager.m_ToolBars)
			{
				// is it a toolbar itselft
				if (pToolBar == c)
					return true;

				// is it from inside of the toolbar
				if (pToolBar.Contains(c))
					return true;
			}

			return false;
		}

		#endregion

		#region Constants

		const int WM_NCLBUTTONDOWN  = 0x00A1;
		const int WM_NCRBUTTONDOWN  = 0x00A4;
		const int WM_SYSKEYDOWN		= 0x0104;
		const int WM_SYSCOMMAND		= 0x0112;
		const int WM_ACTIVATEAPP	= 0x001C;

		#endregion

		#region Fields

		internal NCommandBarsManager Manager;

		#endregion
	}

	#endregion
}
