namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the contexts use for the command manager's bars manager, and for the manager
	/// that owns a context collection.
	/// </summary>
	public partial class NCommandManager
	{
		internal ref NCommandBarsManager m_Owner { get { return ref m_Manager; } }
	}

	public partial class NCommandContextCollection
	{
		internal ref NCommandManager m_Manager { get { return ref Manager; } }
		internal ref NCommandManager m_Owner { get { return ref Manager; } }
	}
}
