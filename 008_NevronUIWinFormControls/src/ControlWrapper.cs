using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Subclasses the window of the control an NControlHostCommand hosts: each message goes to
	/// the command's FilterControlMessage first and reaches the control only when not swallowed.
	/// </summary>
	internal class ControlWrapper : NativeWindow
	{
		internal ControlWrapper(NControlHostCommand command)
		{
			m_Command = command;
		}

		protected override void WndProc(ref Message m)
		{
			if (m_Command.FilterControlMessage(ref m))
				return;
			base.WndProc(ref m);
		}

		internal NControlHostCommand m_Command;
	}
}
