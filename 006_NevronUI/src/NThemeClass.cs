using System.Collections;
using System.Drawing;


namespace Nevron.UI
{
	/// <summary>
	/// The parts of one theme class (keyed by part id) and the class's colour table.
	/// </summary>
	internal class NThemeClass : NThemePartCollection
	{
		internal Hashtable PartDictionary
		{
			get { return m_Parts; }
		}
	}

	/// <summary>
	/// The states of one theme part (keyed by state id), with the part's preferred size and shape.
	/// </summary>
	internal class NThemePart
	{
		internal Hashtable StateDictionary = new Hashtable();
		internal Size m_PrefferedSize;
		internal INUIShape m_Shape;

		internal void SetState(int key, NThemeState state)
		{
			StateDictionary[key] = state;
		}
	}

	/// <summary>
	/// The style of one theme state.
	/// </summary>
	internal class NThemeState
	{
		internal NUIStyle m_Style;
	}
}
