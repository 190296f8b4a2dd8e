/*
 * Subclasses an existing control's window handle and swallows the MDI set-menu and MDI
 * refresh-menu messages, while every other message gets default processing.
 */
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	#region LizardControl class
	internal class LizardControl : NativeWindow 
	{
		private const int WM_MDISETMENU = 0x0230;
		private const int WM_MDIREFRESHMENU = 0x0234;

		internal LizardControl(Control c)
		{
			this.AssignHandle(c.Handle);
		}
		protected override void WndProc(ref Message m)
		{	
			switch (m.Msg) 
			{
				case WM_MDISETMENU:
				case WM_MDIREFRESHMENU:
					break;
				default:
					base.WndProc (ref m);
					break;
			}
		}
	}
	#endregion
}
