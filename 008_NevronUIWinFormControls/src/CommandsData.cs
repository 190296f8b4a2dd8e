using System;
using System.Collections;
using System.Windows.Forms;
using Nevron.UI.WinForm.Design;

namespace Nevron.UI.WinForm.Controls
{
	#region class NCommandData
	/// <summary>
	/// This class represents a flattened version of the NCommand object. 
	/// </summary>
	[Serializable]
	public partial class NCommandData : NCommandBarsData
	{
		#region Constructors
		public NCommandData()	
		{
            // Construct an array, which will hold the nested commands of this command's data.
			m_arrCommands	= new ArrayList();
		
			m_Properties	= new NCommandProperties();
		}

        #endregion

        #region Public Methods

        /// <summary>
        /// Flattens the command, specified by its Command property.
        /// </summary>
        public override void SaveData()
		{
			if(m_Command == null)
				return;

            // Save the type of the command class
            m_Type				= m_Command.GetType();

            #region Save the properties of the command
            m_Properties		= m_Command.m_Properties;
            m_bVisible			= m_Command.m_Properties.m_bVisible;

            // Save the ID of the context that contains the command or -1 if the command is not containted in any
            // context
            m_iContextID		= m_Command.m_Context != null ? m_Command.m_Context.m_Properties.m_ID : -1;
            
            // Save the index of the image list that contains the image of the command or -1 if there is no image
			if(m_Manager != null)
			    m_iImageIndex	= NCommandBarsState.GetImageListIndex(m_Manager, m_Command.m_Properties.m_ImageList);
            #endregion

            // Save any nested commands that belong to the command being saved
            SaveNestedCommandsData();
        }
        /// <summary>
        /// Restores the command from the flattened data.
        /// </summary>
        public override void LoadData()
		{
            if(m_Command == null)
                return;
            
			#region Load the properties of the command
            m_Command.m_Properties.Copy(m_Properties);
            m_Command.m_Properties.m_bVisible	= m_bVisible;
            
            if(m_Manager != null)
            {
                m_Command.SetImageList(NCommandBarsState.GetImageList(m_Manager, m_iImageIndex));
                // Add the command to its context.
                if(m_iContextID != -1)
                {
                    // Get context form the context ID.
                    NCommandContext context = m_Manager.m_CommandBars.m_arrContexts.ContextFromID(m_iContextID);

                    if(context != null)
                    {
                        context.AddCommand(m_Command);
                        m_Command.UpdateFromContext();
                    }
                }
             }
            #endregion

            // Load any nested commands.
            LoadNestedCommandsData();
        }
        /// <summary>
        /// Sets the Command property by creating new instance of the command, specified as a type 
        /// </summary>
        /// <returns>The created command, or null if the Type property is not set.</returns>
        public override object CreateObject()
		{
            // Check to see if the Type property is set.
			if(m_Type == null)
                return null;
			// Create an instance from the type.
			m_Command = (NCommand)Activator.CreateInstance(m_Type, true);
			
			// Restore the properties.
			LoadData();
			
			return m_Command;
		}
        #endregion

        #region Protected Methods
        
        protected virtual void SaveNestedCommandsData()
        {
            m_arrCommands.Clear();
            // Save any nested commands that belong to the command.
            for(int i = 0; i < m_Command.m_arrCommands.Count; i++) 
            {
                // Get a reference to the command.
                NCommand command = m_Command.m_arrCommands[i];
                // Get its serialization data class.
                NCommandData data = (NCommandData)command.GetSerializationData();
                // Let it know the Manager object.
                data.Manager = m_Manager;
                // Ask it to save its properties.
                data.SaveData();
                
                // Add it to the array of nested commands.
                m_arrCommands.Add(data);
            }
        }
        protected virtual void LoadNestedCommandsData()
        {
            // Lets restore the nested commands of the command
            for(int i = 0; i < m_arrCommands.Count; i++) 
            {
                // Get a reference to the serialization data class.
                NCommandData data	= (NCommandData)m_arrCommands[i];
                data.m_Manager		= m_Manager;

                // Create the nested command, restore its state.
                m_Command.m_arrCommands.Add((NCommand)data.CreateObject());
            }
        }
		#endregion

        #region Public Properties
        public virtual NCommand Command
        {
            get { return m_Command; }
            set { m_Command = value; }
        }
        #endregion

        #region Fields
        [NonSerialized]
        internal NCommand m_Command;
        internal NCommandProperties m_Properties;
        internal ArrayList m_arrCommands;
        internal int m_iContextID;
        internal int m_iImageIndex;
        internal bool m_bVisible;
        #endregion
	}
	#endregion

	#region class NControlHostCommandData
	[Serializable]
    public class NControlHostCommandData : NCommandData
	{
		#region Constructors
        public NControlHostCommandData()
        {
        }
        #endregion

		#region Public Methods
        public override void SaveData()
		{
            // Return if command not set.
            if(m_Command == null)
                return;

            base.SaveData();
            // Cast to special control host command.
            NControlHostCommand hostCommand = m_Command as NControlHostCommand;

            // Save control host specific properties.
            if(hostCommand == null)
                return;

            m_ExceedBoundsLogic = hostCommand.m_ExceedBoundsLogic;
            m_iMinSize = hostCommand.m_iMinSize;
            m_iMaxSize = hostCommand.m_iMaxSize;
        }
		public override void LoadData()
		{
            // Return if command not set.
            if(m_Command == null || m_Manager == null)
                return;

            // Call base.
            base.LoadData();

            // Cast to special control host command.
            NControlHostCommand hostCommand = m_Command as NControlHostCommand;

            // Restore control host specific properties.
            if(hostCommand == null)
                return;

            hostCommand.m_ExceedBoundsLogic = m_ExceedBoundsLogic;
            hostCommand.m_iMinSize = m_iMinSize;
            hostCommand.m_iMaxSize = m_iMaxSize;
		}
        #endregion

        #region Fields
        internal int m_iMinSize;
        internal int m_iMaxSize;
        internal ExceedBoundsLogic m_ExceedBoundsLogic;
        #endregion
	}
	#endregion
}
