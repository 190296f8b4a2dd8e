using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// An option button whose drop-down part shows a control given by the caller (DropDownControl);
	/// CloseDropDown is raised when that part closes. Not in 008's sources; written here from its callers.
	/// </summary>
	public class NControlDropDownButton : NOptionButton
	{
		private Control m_DropDownControl;
		private ToolStripDropDown m_DropDown;

		public Control DropDownControl
		{
			get { return m_DropDownControl; }
			set
			{
				m_DropDownControl = value;
				if (m_DropDown != null)
				{
					m_DropDown.Items.Clear();
					m_DropDown.Dispose();
					m_DropDown = null;
				}
			}
		}

		protected override void DropDown()
		{
			if (m_DropDownControl == null || m_bDroppedDown)
				return;

			if (m_DropDown == null)
			{
				m_DropDown = new ToolStripDropDown();
				ToolStripControlHost host = new ToolStripControlHost(m_DropDownControl);
				host.Margin = Padding.Empty;
				host.Padding = Padding.Empty;
				m_DropDown.Padding = Padding.Empty;
				m_DropDown.Items.Add(host);
				m_DropDown.Closed += new ToolStripDropDownClosedEventHandler(OnDropDownClosed);
			}

			Capture = false;
			m_bDroppedDown = true;
			m_DropDown.Show(this, new Point(0, Height + 1));
		}

		private void OnDropDownClosed(object sender, ToolStripDropDownClosedEventArgs e)
		{
			m_bDroppedDown = false;
			OnCloseDropDown();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && m_DropDown != null)
			{
				m_DropDown.Dispose();
				m_DropDown = null;
			}
			base.Dispose(disposing);
		}
	}
}
