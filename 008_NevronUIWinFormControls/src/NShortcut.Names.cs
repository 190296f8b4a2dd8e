using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the command bars, the menus and the shortcut page use for the shortcut's key
	/// and modifiers.
	/// </summary>
	public partial class NShortcut
	{
		internal ref Keys m_KeyCode { get { return ref m_Key; } }
		internal ref Keys m_key { get { return ref m_Key; } }
		internal ref Keys m_FirstKey { get { return ref m_Key; } }
		internal ref Keys m_LocalID { get { return ref m_Key; } }
		internal ref Keys m_GlobalID { get { return ref m_Modifiers; } }
		public Keys Modifier
		{
			get { return m_Modifiers; }
			set { m_Modifiers = value; }
		}
	}
}
