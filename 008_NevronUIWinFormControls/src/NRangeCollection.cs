namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The ranges of command IDs a command manager knows (NCommandBarsManager.Ranges).
	/// </summary>
	public class NRangeCollection : NCollectionBase
	{
		public NRangeCollection(NCommandManager manager)
		{
			m_Manager = manager;
		}

		public int Add(NRange range)
		{
			return List.Add(range);
		}

		public NRange this[int index]
		{
			get
			{
				return List[index] as NRange;
			}
		}

		internal NCommandManager m_Manager;
	}
}
