using System.Collections;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the command manager, the context data and the collections use for the command
	/// context's own fields.
	/// </summary>
	public partial class NCommandContext
	{
		internal ref ArrayList m_Commands { get { return ref m_arrCommands; } }
		internal ref NCommandContextCollection m_Owner { get { return ref m_CCCollection; } }
		internal ref ContextType m_CurrContext { get { return ref m_Type; } }
	}
}
