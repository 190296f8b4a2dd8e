namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.Collections;
	using System.ComponentModel;
    using System.Windows.Forms;
	using System.Windows.Forms.Design;
	using System.Drawing.Design;

	/// <summary>
	/// A collection class representing NListBoxItems.
	/// </summary>
	[Editor(typeof(NListBoxItemCollectionEditor), typeof(UITypeEditor))]
    public class NListBoxItemCollection : ListBox.ObjectCollection
    {
        [NonSerialized]
        internal NListBox
            m_List;

        /// <summary>
        /// Initializes a new instance of the NListBoxItemCollection class.
        /// </summary>
        public NListBoxItemCollection(NListBox list)
			: base(list)
		{
            m_List = list;
        }

		/// <summary>
		/// Adds an item to the collection
		/// </summary>
		public int Add(object o)
		{
			NListBoxItem item;
			// Plain values are wrapped in a new NListBoxItem. Every stored item gets a back
			// reference to the owning list.
			if (!(o is NListBoxItem))
			{
				item = new NListBoxItem(o);
			}
			else
				item = o as NListBoxItem;

			item.m_List = this.m_List;

			try
			{
				return base.Add(item);
			}
			catch
			{
				// Any failure of the base Add is swallowed and reported as -1 instead of an
				// exception.
				return -1;
			}
		}
		
		/// <summary>
		/// Adds an array of items to the collection
		/// </summary>
		public void AddRange(object[] objects)
		{
			// Only a real NListBoxItem array is added in one step. Any other array is wrapped and
			// added one element at a time.
			if (objects is NListBoxItem[])
			{
				foreach (NListBoxItem item in objects)
				{
					item.m_List = this.m_List;
				}

				base.AddRange(objects);
				return;
			}

			for (int i = 0; i < objects.Length; i++)
			{
				this.Add(objects[i]);
			}
		}
		
		/// <summary>
		/// Inserts an item at the specified position
		/// </summary>
		public void Insert(int index, object o)
		{
			NListBoxItem item;
			if (!(o is NListBoxItem))
			{
				item = new NListBoxItem(o);
			}
			else 
				item = o as NListBoxItem;

			item.m_List = this.m_List;

			base.Insert(index, item);
		}
		
		/// <summary>
		/// Removes the specified item
		/// </summary>
		public void Remove(object o)
		{
			// Items are removed by reference. Plain values are matched against each item's wrapped
			// value, and only the first match is removed.
			if (o is NListBoxItem)
			{
				base.Remove(o);
				return;
			}

			NListBoxItem item = null;

			for (int i = 0; i < this.Count; i++)
			{
				NListBoxItem current = this[i];
				if (current.m_Tag.Equals(o) || current.m_Tag == o)
				{
					item = current;
					break;
				}
			}

			if (item == null)
				return;

			// The removed item's list and value references are cleared.
			item.m_List = null;
			item.m_Tag = null;
            base.Remove(item);
		}

        /// <summary>
        /// Gets or sets the item at the specified index.
        /// </summary>
		public NListBoxItem this [int index]
		{
			get
			{
				return base[index] as NListBoxItem;
			}
			set 
			{	
				if (value != null)
					value.m_List = this.m_List;
				base[index] = value;
				
			}
		}

        /// <summary>
        /// Gets the NListBoxItem whose display value is the specified value.
        /// </summary>
		public NListBoxItem this[string text]
		{
			get
			{
				// A text that is not found gives -1 from FindStringExact, and so no item.
				int index = m_List.FindStringExact(text);
				return index < 0 ? null : this[index];
			}
		}
		
        /// <summary>
        /// Determines whether a specific item or a value is in the collection.
        /// </summary>
        /// <return>
		/// <b>true</b> if the collection contains that item; otherwise, <b>false</b>.
		/// </return>
        public bool Contains(object o)
        {
            if (o is NListBoxItem)
                return base.Contains(o);

			foreach (NListBoxItem item in this)
			{
				if (item.m_Tag.Equals(o) || item.m_Tag == o)
					return true;
			}

			return false;
        }

        /// <summary>
        /// Determines the index of a specific item or a value in the collection.
        /// </summary>
        /// <returns>
		/// The index of value if found in the list; otherwise, -1.
		/// </returns>
        public int IndexOf(object o)
        {
            if (o is NListBoxItem)
                return base.IndexOf(o);

			for (int i = 0; i < this.Count; i++)
			{
				NListBoxItem item = this[i];

				if (item.m_Tag != null)
				{
					// A value can match either an item's wrapped value or the item itself, so the
					// same search works for both.
					if (item.m_Tag.Equals(o) || item.m_Tag == o)
                        return i;
				}

				if (item == o)
					return i;
			}

			return -1;
        }
		
		/// <summary>
        /// Removes all items from the list
		/// </summary>
        public void Clear()
        {
			base.Clear();

            // For a combo box list, clearing the items also clears the referenced field on the
            // parent combo box.
            if (!(m_List is NComboBoxList))
                return;

			((NComboBoxList)m_List).m_Parent.m_SelectedItem = null;
        }
		
		/// <summary>
		/// Sets the index of the specified item in the collection
		/// </summary>
		public bool SetIndex(int oldIndex, int newIndex)
		{
			int count = this.Count;

			// Both indexes must be between 0 and Count - 1, or nothing changes and false is
			// returned.
			if (oldIndex < 0 || oldIndex > count - 1)
				return false;
			if (newIndex < 0 || newIndex > count - 1)
				return false;

			object oSource = base[oldIndex];
			object oTarget = base[newIndex];

			// The two items swap places. Other items keep their positions, so this is a swap and
			// not a move.
			base[newIndex] = oSource;
			base[oldIndex] = oTarget;
	
			if (m_List != null)
				m_List.Invalidate(true);
			
			return true;
		}
     
		/// <summary>
		///  This array is populated with the an items that all have 
		/// their checkboxes checked
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NListBoxItem[] CheckedItems
		{
			get
			{
				ArrayList items = new ArrayList();

				int count = this.Count;
				NListBoxItem item;

				for(int i = 0; i < count; i++)
				{
					item = this[i];
					if (item.m_bChecked)
						items.Add(item);
				}

				// A new array is returned on every call, and changing it does not change the
				// collection.
				NListBoxItem[] its = new NListBoxItem[items.Count];
				items.CopyTo(its);
				return its;
			}
		} 
	}
}
