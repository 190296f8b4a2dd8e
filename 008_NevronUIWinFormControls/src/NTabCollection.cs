using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The tabs of a tab strip, with the hit test and the hovered and captured marks the strip's
	/// mouse handling keeps on them.
	/// </summary>
	public class NTabCollection : NCollectionBase
	{
		public NTabCollection(NTabStrip owner)
		{
			m_Owner = owner;
		}

		public NTab this[int index]
		{
			get
			{
				return (NTab)List[index];
			}
			set
			{
				List[index] = value;
			}
		}
		public int Add(NTab tab)
		{
			return List.Add(tab);
		}
		public void Remove(NTab tab)
		{
			if (List.Contains(tab))
				List.Remove(tab);
		}
		public int IndexOf(NTab tab)
		{
			return List.IndexOf(tab);
		}

		/// <summary>
		/// The tab whose bounds hold the point, or null.
		/// </summary>
		public NTab TabFromPoint(Point pt)
		{
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				NTab tab = this[i];
				if (tab.m_Bounds.Contains(pt))
					return tab;
			}
			return null;
		}
		/// <summary>
		/// Marks the tab as the hovered one and clears the mark on the others.
		/// </summary>
		public void SetHovered(NTab tab)
		{
			int count = Count;
			for (int i = 0; i < count; i++)
				this[i].m_bHovered = this[i] == tab;
		}
		public void ClearHovered()
		{
			SetHovered(null);
		}
		public NTab GetCapture()
		{
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				if (this[i].m_bCapturedMouse)
					return this[i];
			}
			return null;
		}
		public void ClearCapture()
		{
			int count = Count;
			for (int i = 0; i < count; i++)
				this[i].m_bCapturedMouse = false;
		}

		internal NTabStrip m_Owner;
	}
}
