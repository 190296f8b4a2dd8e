namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the menu window uses for the measure arguments' fields, and the size of a
	/// command's drop-down part.
	/// </summary>
	public partial class CommandEventArgs
	{
		internal ref NCommand m_command { get { return ref m_Command; } }
	}

	public partial class MeasureCommandEventArgs
	{
		internal ref System.Drawing.Size m_shortcutSize { get { return ref m_ShortcutSize; } }
		internal ref NCommand m_pressedCommand { get { return ref m_Command; } }
		/// <summary>The size of the command's drop-down part, kept in its state.</summary>
		internal System.Drawing.Size m_PopupRect;
	}
}
