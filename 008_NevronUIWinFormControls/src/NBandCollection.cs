using System;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
    /// <summary>
    /// Collection class for NBands.
    /// </summary>
    public class NBandCollection : NCollectionBase
    {
        #region Fields
        private NPanelBar m_Parent;
        #endregion

        #region Constructors
        internal NBandCollection(NPanelBar parent)
        {
            m_Parent = parent;
        }
        #endregion

        #region Methods
        /// <summary>
        /// Adds a band to the collection.
        /// </summary>
        /// <param name="band">The band to add.</param>
        public int Add(NBand band)
        {
            // A duplicate returns -1 without inserting, so the insert hook never runs twice for
            // one band.
            if (this.List.Contains(band))
                return -1;

            return this.List.Add(band);
        }


        /// <summary>
        /// Adds an array of NBands to the collection.
        /// </summary>
        /// <param name="bands">The array of NBands to add.</param>
        public void AddRange(NBand[] bands)
        {
            foreach (NBand band in bands)
                this.Add(band);
        }
        #endregion

        #region Properties
        /// <summary>
        /// Indexer(by int).
        /// </summary>
        public NBand this[int index]
        {
            get
            {
                return (NBand)List[index];
            }
        }
		
        /// <summary>
        /// Removes a band from the collection.
        /// </summary>
        /// <param name="band">The band to remove.</param>
        public void Remove(NBand band)
        {
            this.List.Remove(band);
        }


        /// <summary>
        /// Determines whether a band is in the collection.
        /// </summary>
        /// <param name="band">The band to look for.</param>
        public bool Contains(NBand band)
        {
            return this.List.Contains(band);
        }


        /// <summary>
        /// Determines the index of a specific band.
        /// </summary>
        /// <param name="band">The NBand to look for.</param>
        public int IndexOf(NBand band)
        {
            return this.List.IndexOf(band);
        }


        #endregion

        #region NCollectionBase Implementation
        /// <summary>
        /// Overriden.
        /// </summary>
        protected override void OnInsertComplete(int index, object value)
        {
            base.OnInsertComplete(index, value);

            NBand band = value as NBand;

            // Without a parent the collection only tracks bands. An already hosted band is not
            // added to Controls a second time.
            if (m_Parent == null || m_Parent.Controls.Contains(band))
                return;

            m_Parent.Controls.Add(band);
        }


        /// <summary>
        /// Overriden.
        /// </summary>
        protected override void OnRemoveComplete(int index, object value)
        {
            base.OnRemoveComplete(index, value);

            NBand band = value as NBand;
            if (m_Parent.Controls.Contains(band))
                m_Parent.Controls.Remove(band);
        }


        /// <summary>
        /// Overriden.
        /// </summary>
        protected override void OnClear()
        {
            // Removes every NBand child of the parent, whether or not this collection holds it.
            base.OnClear();

            // Walks backwards because RemoveAt shifts later indices, and a forward walk would skip
            // the control after each removal. Only NBand children are removed; other controls
            // stay.
            for(int i = m_Parent.Controls.Count - 1; i >= 0; i--)
            {
                Control c = m_Parent.Controls[i];

                if(c is NBand)
                    m_Parent.Controls.RemoveAt(i);
            }
        }
        #endregion
    }
}
