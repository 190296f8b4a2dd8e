using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Keeps the tab pages in step with the owner tab control's Controls: inserting a page makes it
	/// a child of the tab control, and removing it takes it out.
	/// </summary>
	public class NTabPageCollection : NCollectionBase
	{
		#region Constructors

		public NTabPageCollection(NTabControl tabControl)
		{
			this.OwnerTabControl = tabControl;
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Adds a new NTabPage instance to the collection and returns its index in the collection,
		/// or -1 when the page is already contained in the collection
		/// </summary>
		/// <param name="page">A valid instance of the NTabPage class that will be added to the collection</param>
		public int Add(NTabPage page)
		{
			// Duplicates are refused. Add returns -1 and leaves the list unchanged.
			if (this.Contains(page))
			{
				return -1;
			}
			return List.Add(page);
		}

		/// <summary>
		/// Adds a range of tab pages to the collection
		/// </summary>
		/// <param name="pages">The array of NTabPage instances to be added to the collection</param>
		public void AddRange(NTabPage[] pages)
		{
			foreach (NTabPage page in pages)
			{
				this.Add(page);
			}
		}

		/// <summary>
		/// Removes the specified tab page from the collection
		/// </summary>
		/// <param name="page">A valid instance of the NTabPage class that will be removed from the collection</param>
		public void Remove(NTabPage page)
		{
			if (!this.Contains(page))
			{
				return;
			}
			List.Remove(page);
		}

		/// <summary>
		/// Inserts the specified tab page in to the collection by the given index	
		/// </summary>
		/// <param name="index">The new index of the inserted tab page</param>
		/// <param name="page">A valid instance of the NTabPage class that will be inserted to the collection</param>
		public void Insert(int index, NTabPage page)
		{
			if (Contains(page))
			{
				return;
			}
			List.Insert(index, page);
		}

		/// <summary>
		/// Indexer, gets a reference to the tab page at the given index
		/// </summary>
		public NTabPage this[int index]
		{
			get
			{
				return List[index] as NTabPage;
			}
		}

		/// <summary>
		/// Gets a bool value indicating whether the collection contains the specified tab page
		/// </summary>
		/// <param name="page">The NTabPage instance to be checked</param>
		public bool Contains(NTabPage page)
		{
			return List.Contains (page);
		}

		/// <summary>
		/// Returns the index of the specified NTabPage instance
		/// </summary>
		public int IndexOf(NTabPage page)
		{
			return List.IndexOf (page);
		}

		#endregion

		#region Internal Methods

		/// <summary>
		/// Finds the tab in the host's tab list whose object is the given page. Returns null when
		/// no tab carries it.
		/// </summary>
		internal NTab FindTab(NTabPage page)
		{
			int nCount = OwnerTabControl.tabHost.m_TabStrip.Tabs.Count;
			for (int i = 0; i < nCount; i++)
			{
				NTab tab = OwnerTabControl.tabHost.m_TabStrip.Tabs[i];
				NTabPage pageFromTab = (NTabPage)tab.m_Object;
				if (pageFromTab == page)
				{
					return tab;
				}
			}
			return null;
		}

		/// <summary>
		/// Returns a page only when this collection holds the page the tab carries. Otherwise,
		/// including when the tab carries no page, returns null.
		/// </summary>
		internal NTabPage FindPage(NTab tab)
		{
			NTabPage tabPage = tab.m_Object as NTabPage;
			int nCount = this.Count;
			for (int i = 0; i < nCount; i++)
			{
				NTabPage page = this[i];
				if (tabPage == page)
				{
					return page;
				}
			}
			return null;
		}

		internal void HideAll(NTabPage exeption)
		{
			int nCount = this.Count;
			for (int i = 0; i < nCount; i++)
			{
				NTabPage page = (NTabPage)this.List[i];

				if (page != exeption)
					page.Visible = false;
			}
		}

		internal void MovePage(NTabPage page, int index)
		{
			// An index outside 0..Count-1 is ignored without notice, as is a page not in the list.
			if (index < 0 || index > this.Count-1)
				return;

			int nPageIndex = this.List.IndexOf(page);
		
			if (nPageIndex == -1)
				return;

			// The two positions are swapped, not shifted. For example, moving the page at 3 to
			// index 0 exchanges the pages at 0 and 3.
			NTabPage currentPage = (NTabPage)this.List[index];
			this.List[index] = page;
			this.List[nPageIndex] = currentPage;
		}

		/// <summary>
		/// Removes the tab page from the list without notifications
		/// </summary>
		internal void RemoveSilently(NTabPage page)
		{
			// InnerList skips the removal hooks below, so the page stays a child of the tab
			// control and keeps its m_Collection.
			InnerList.Remove (page);
		}

		/// <summary>
		/// Adds the tab page to the end of the list, does not allow duplicates
		/// </summary>
		internal void MoveToEnd(NTabPage page)
		{
			if (InnerList.Contains (page))
				InnerList.Remove (page);
			
			InnerList.Add (page);
		}

		#endregion

		#region Overrides

		protected override void OnInsertComplete(int index, object value)
		{
			base.OnInsertComplete (index, value);

			NTabPage page = value as NTabPage;
			page.m_Collection = this;
			// A page that is already a child control is not added or re-indexed again.
			if (OwnerTabControl != null && !OwnerTabControl.Controls.Contains (page))
			{
				OwnerTabControl.Controls.Add(page);
				// The child index is offset by one, so the first child slot is never given to a
				// page.
				OwnerTabControl.Controls.SetChildIndex (page, index + 1);
			}
		}

		protected override void OnRemoveComplete(int index, object value)
		{
			NTabPage page = value as NTabPage;
			page.m_Collection = null;
			if (OwnerTabControl.Controls.Contains (page))
				OwnerTabControl.Controls.Remove (page);
			
			base.OnRemoveComplete (index, value);
		}

		protected override void OnClear()
		{
			// Only NTabPage children are removed. Other children of the tab control stay.
			base.OnClear ();

			int nCount = OwnerTabControl.Controls.Count;
			// Walks backwards so that RemoveAt does not shift the indexes still to be visited.
			for (int i = nCount - 1; i >= 0; i--)
			{
				Control child = OwnerTabControl.Controls[i];
				if (child is NTabPage)
					OwnerTabControl.Controls.RemoveAt (i);
			}
		}

		#endregion

		#region Fields

		internal NTabControl	OwnerTabControl;

		#endregion
	}
}
