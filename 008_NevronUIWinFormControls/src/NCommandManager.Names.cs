namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the contexts use for the command manager's bars manager, and for the manager
	/// that owns a context collection.
	/// </summary>
	public partial class NCommandManager
	{
		internal ref NCommandBarsManager m_Manager { get { return ref lI1l1IlII; } }
		internal ref NCommandBarsManager m_Owner { get { return ref lI1l1IlII; } }
	}

	public partial class NCommandContextCollection
	{
		internal ref NCommandManager lI1l1IlII { get { return ref Manager; } }
		internal ref NCommandManager m_Owner { get { return ref Manager; } }
	}
}
