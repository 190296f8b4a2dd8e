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
		/// <summary>Gives the combo box contexts' lists the bars manager's palette.</summary>
		internal void RealizeCommandsPalette()
		{
			l1llI1IIIl();
		}
	}

	public partial class NCommandContextCollection
	{
		internal ref NCommandManager lI1l1IlII { get { return ref Manager; } }
		internal ref NCommandManager m_Owner { get { return ref Manager; } }
	}
}
