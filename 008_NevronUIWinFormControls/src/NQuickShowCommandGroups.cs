using System.Collections;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The groups (rows or columns) a command container splits its commands into for a wrapping
	/// layout.
	/// </summary>
	internal class NQuickShowCommandGroups
	{
		internal NQuickShowCommandGroups(NQuickShowCommandContainer container)
		{
			m_Container = container;
			List = new ArrayList();
		}

		/// <summary>
		/// Empties every group and drops them all, ready for the commands to be grouped anew.
		/// </summary>
		internal void Reset()
		{
			foreach (NGroupCommandData group in List)
				group.Reset();
			List.Clear();
		}
		/// <summary>
		/// Arranges the commands inside each group.
		/// </summary>
		internal void Arrange()
		{
			foreach (NGroupCommandData group in List)
				group.Arrange();
		}

		internal NQuickShowCommandContainer m_Container;
		internal ArrayList List;
	}
}
