using System.Windows.Forms;

namespace Nevron.UI
{
	/// <summary>
	/// A tool item container that acts as a tool strip: it keeps one item dropped down at a time and
	/// reports whether any of its items are overflown.
	/// </summary>
	public class NToolStripElement : NToolItemContainer, INToolStrip
	{
		public NToolStripElement()
		{
		}

		/// <summary>
		/// Called before an item drops down: any other dropped down item of the strip is closed.
		/// </summary>
		public virtual void OnBeforeItemDropDown(INDropDownItem sender)
		{
			int count = m_arrChildren.Count;
			for (int i = 0; i < count; i++)
			{
				INDropDownItem item = m_arrChildren[i] as INDropDownItem;
				if (item != null && item != sender && ((NUIItemBase)item).ItemState == ItemState.DroppedDown)
					item.HideDropDown();
			}
		}

		public bool HasOverflownItems
		{
			get
			{
				int count = m_arrChildren.Count;
				for (int i = 0; i < count; i++)
				{
					INToolItem item = m_arrChildren[i] as INToolItem;
					if (item != null && item.IsOverflown)
						return true;
				}
				return false;
			}
		}

		public ImageList ImageList
		{
			get { return m_ImageList; }
			set { m_ImageList = value; }
		}

		internal ImageList m_ImageList;
	}
}
