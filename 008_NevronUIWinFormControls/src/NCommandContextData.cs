/*
 * Keeps the state of a command context in a form that can be serialized, while the live context
 * and the bars manager are marked NonSerialized. SaveData copies the properties, type, image-list
 * index, range id and nested context ids out of m_Context. CreateObject builds a new instance of
 * m_Type by reflection, and LoadData writes the stored values back into it. ResolveNestedContexts
 * then turns the stored ids into context objects through the manager. The combo-box subclass also
 * stores the selected index, the item count and the hosted combo's own serialization data.
 */
using System;
using System.Collections;

namespace Nevron.UI.WinForm.Controls
{
    [Serializable]
    public abstract class NCommandBarsData : NSerializationData
    {
        public NCommandBarsData() { }

        [NonSerialized]
        internal NCommandBarsManager BarsManager;

        public NCommandBarsManager Manager { get { return BarsManager; } set { BarsManager = value; } }
        /// <summary>
        /// Returns a reference to the BarsManager field itself, so an assignment made through it
        /// changes the field.
        /// </summary>
        internal ref NCommandBarsManager m_Manager { get { return ref BarsManager; } }
    }

    [Serializable]
    public class NCommandContextData : NCommandBarsData
    {
        public NCommandContextData()
        {
            m_Properties = new NCommandProperties();

            NestedContextIds = new ArrayList();
            m_Context = null;
        }

        [NonSerialized]
        internal NCommandContext m_Context;

        internal NCommandProperties m_Properties;

        internal ArrayList NestedContextIds;

		internal int ImageListId;
		internal int ContextState;

		/// <summary>
		/// Save the information about the image list
		/// used in the context.
		/// </summary>
		public override void SaveData()
		{
			// Without both a context and a manager nothing is written, and any values saved
			// earlier stay as they were.
			if ( m_Context == null || BarsManager == null)
				return;
            
            // save the properties
			m_Properties = m_Context.m_Properties;
			// save the type 
			m_Type = m_Context.GetType();

			// get the key for the context
            ImageListId =
			NCommandBarsState.GetImageListIndex( BarsManager,
                                          m_Context.m_Properties.m_ImageList );

			// ContextState holds the context's m_nRangeID, and LoadData puts it back.
			ContextState = m_Context.m_nRangeID;
            
			// Nested contexts are stored as their m_nID ids and turned back into objects by
			// ResolveNestedContexts.
			SaveNestedContextsIds();
		}

		public override void LoadData()
		{
			if ( m_Context == null )
				return;

            // LoadData then copies m_Properties into the context's existing properties through
            // Copy instead of replacing that object.
            m_Context.m_nRangeID = ContextState;
            
            // copy the properties
            m_Context.m_Properties.Copy(m_Properties);
           
            // The image list is restored only when a manager is set, by looking up the index that
            // GetImageListIndex stored at save time.
            if ( BarsManager != null)
            m_Context.SetImageList(NCommandBarsState.GetImageList(BarsManager,ImageListId));
		}

        public override object CreateObject()
        {
            if (m_Type == null)
                return null;

            // create an instance of the context at design time  
            m_Context = (NCommandContext)Activator.CreateInstance(m_Type, true);

            // LoadData runs against the instance that was just created, because m_Context now
            // points to it.
            LoadData();

            // return the context
            return m_Context;
        }

		// called by CommandBarManager when jsut loaded
		internal protected virtual void ResolveNestedContexts()
		{
			int count = NestedContextIds.Count;
			for ( int i =  0; i < count; i++ )
			{
				int id = (int)NestedContextIds[i];
				// The ids are looked up in the manager's context list, and any id with no match is
				// skipped. The nested list keeps the stored order.
				NCommandContext command = BarsManager.m_CommandManager.m_arrContexts.ContextFromID( id );
				if ( command != null )
					m_Context.m_arrContexts.Add( command );
			}
		}

        /// <summary>
        /// Prepare the context ID for persistence. 
        /// </summary>
        protected virtual void SaveNestedContextsIds()
		{
			// clear the list first
			NestedContextIds.Clear();
			// get the count
			int count = m_Context.m_arrContexts.Count;

			for ( int i = 0; i < count; i++ )
			{
				NCommandContext command = m_Context.m_arrContexts[i];
				// Each nested context is stored only by its m_nID, so its own state must be saved
				// and restored through its own data object.
				NestedContextIds.Add( command.m_Properties.m_nID );
			}
		}

        public virtual NCommandContext Context
        {
            get
            {
                return m_Context;
            }
            set
            {
                m_Context = value;
            }
        }
	}

    [Serializable]
    internal class ComboBoxContextData : NCommandContextData
    {
        internal int SelectedIndex;
        internal int ItemCount;

        internal NComboBoxData ComboData;
        [NonSerialized]
        internal NComboBox ComboBox;

        internal ComboBoxContextData()
        {
        }

        public override void SaveData()
        {
            if (m_Context == null)
                return;

            base.SaveData();

            // This cast assumes the context is an NComboBoxCommandContext, and any other type
            // throws an invalid cast exception.
            NComboBoxCommandContext bc = (NComboBoxCommandContext)m_Context;
            SelectedIndex = bc.m_SelectedIndex;
            ItemCount = bc.m_ItemCount;

            // Without a hosted combo, only the index and count are saved, and ComboData keeps
            // whatever value it held before.
            if (ComboBox == null)
                return;

            ComboData = (NComboBoxData)ComboBox.GetSerializationData();
            ComboData.ComboBox = ComboBox;
            ComboData.SaveData();
        }
        public override void LoadData()
        {
            if (m_Context == null)
                return;

            base.LoadData();

            NComboBoxCommandContext bc = (NComboBoxCommandContext)m_Context;
            if (bc == null) return;

            bc.m_SelectedIndex = SelectedIndex;
            bc.m_ItemCount = ItemCount;

            if (ComboData == null)
                return;

            // ComboBox is not serialized, so it is bound to ComboData again here before the
            // combo's data is loaded into it.
            ComboData.ComboBox = ComboBox;
            
            ComboData.LoadData();
        }

        public override object CreateObject()
        {
            if (m_Type == null)
                return null;

            // create an instance of the context at design time  
            m_Context = (NCommandContext)Activator.CreateInstance(m_Type, true);
            // The hosted combo is taken from the new context before LoadData runs, so the saved
            // combo data has a target.
            this.ComboBox = ((NComboBoxCommandContext)m_Context).m_HostedCombo;

            LoadData();

            // return the context
            return m_Context;
        }

        public override NCommandContext Context
        {
            get
            {
                return base.Context;
            }
            set
            {
                base.Context = value;
                if (m_Context == null)
                    return;
                // Setting a non-null context also binds ComboBox to that context's hosted combo.
                this.ComboBox = ((NComboBoxCommandContext)m_Context).m_HostedCombo;
            }
        }

    }
}
