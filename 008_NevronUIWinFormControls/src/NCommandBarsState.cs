using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;

namespace Nevron.UI.WinForm.Controls
{
	#region Class NCommandBarsState
	/// <summary>
	/// The NCommandBarsState class provides methods for serializing and deserializing the state of 
    /// a command bars object.
	/// </summary>
	public class NCommandBarsState
	{
		#region Constructors
        public NCommandBarsState()
        {
            m_Flags = Flags.All;
        }
        /// <summary>
        /// The constructor for this class. The manager parameter specifies the command bars object
        /// the NCommandState object will work with.
        /// </summary>
        public NCommandBarsState(NCommandBarsManager manager) : this()
        {
            Manager = manager;
        }
		#endregion

		#region Public Methods
		
        /// <summary>
        /// This method saves the command bars state. It uses the Save File Dialog to prompt the user for
        /// a file name. The Manager property must be set to a valid command bars manager object 
        /// before saving. Otherwise the method fails.
        /// </summary>
        /// <returns>True if successfull false otherwise.</returns>
        public bool Save()
        {
            SaveFileDialog dlg     = new SaveFileDialog();
            dlg.Title              = "Save CommandBars State:";
            dlg.Filter             = "Command Bars State (*.cbs)|*.cbs";
            dlg.RestoreDirectory   = true;

            if(dlg.ShowDialog() != DialogResult.OK)
                return false;

            return Save(dlg.FileName);
        }
        /// <summary>
        /// This method saves the command bars state. It first checks if the Manager property is set or not.
        /// If the Manager property is not set, it returns false, otherwise it saves the state command bars
        /// manager object to the specified file.
        /// </summary>
        /// <returns>True if successfull false otherwise.</returns>
		public bool Save(string path)
		{
            return Save(path, m_Flags);
        }
		public bool Save(string path, Flags flags)
		{
            if(m_Manager == null || flags == 0)
                return false;

			// Get a flattened version of the CommandBars object.
            m_CmdBarsManagerData = m_Manager.GetSerializationData() as NCommandBarsManagerData;
            m_CmdBarsManagerData.m_Flags = flags;

            // Ask the manager to save his data.
            m_CmdBarsManagerData.SaveData();
            
            bool bSuccess = true;

			try
			{
				// Create a file stream for writing.
				FileStream			strm		= File.Open(path, FileMode.OpenOrCreate, FileAccess.ReadWrite);
                
				#region Binary formatter
				// Create a binary formatter.
				BinaryFormatter		formatter	= new BinaryFormatter();
				// Serialize the command bars data structure.
				formatter.Serialize(strm, m_CmdBarsManagerData);
				#endregion
                
				// Close the stream.
				strm.Close();
			}
			catch(System.Exception)
			{
				bSuccess = false;
            }

			return bSuccess;
		}
        /// <summary>
        /// Saves a binary image of the command bars manager to the specified stream.
        /// </summary>
        /// <param name="stream">The stream to write to.</param>
        /// <returns>True if success, false otherwise.</returns>
        public bool Write(Stream stream)
        {
            try
            {
                // Get a flattened version of the CommandBars object.
                m_CmdBarsManagerData = m_Manager.GetSerializationData() as NCommandBarsManagerData;
                m_CmdBarsManagerData.m_Flags = m_Flags;
                // Ask the manager to save his data.
                m_CmdBarsManagerData.SaveData();
                BinaryFormatter formatter = new BinaryFormatter();
                formatter.Serialize(stream, m_CmdBarsManagerData);
                return true;
            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// This method loads the command bars state. It uses the Open File Dialog to prompt the user for
        /// a file name. The Manager property must be set to a valid command bars manager object 
        /// before loading. Otherwise the method fails.
        /// </summary>
        /// <returns>True if successfull false otherwise.</returns>
		public bool Load()
		{
			OpenFileDialog dlg    = new OpenFileDialog();

			dlg.Title			  = "Select CommandBars State:";
			dlg.Filter			  = "Command Bars State (*.cbs)|*.cbs";
			dlg.RestoreDirectory  = true;
			dlg.Multiselect		  = false;

			if(dlg.ShowDialog() != DialogResult.OK)
				return false;

            return Load(dlg.FileName, m_Flags);
        }
        /// <summary>
        /// This method loads the command bars state. It first checks if the Manager property is set or not.
        /// If the Manager property is not set, it returns false, otherwise it loads the state of the 
        /// specified command bars manager object from the specified file.
        /// </summary>
        /// <returns>True if successfull false otherwise.</returns>
        public bool Load(string path)
		{
            return Load(path, m_Flags);
		}
		public bool Load(string path, Flags flags)
		{
            if(m_Manager == null || flags == 0)
                return false;

			// Open the file.
			if(File.Exists(path) == false)
				return false;

			bool bSuccess = true;

			try
			{
                // Create a file stream for reading.
				FileStream			strm		= File.Open(path, FileMode.Open, FileAccess.Read);
			
				#region Binary formatter
				// Create the binary formatter.
				BinaryFormatter		formatter	= new BinaryFormatter();
				formatter.Binder = new NCommandBarsStateBinder();
				// Deserialize the binary stream into a NCommandBarsManagerData structure.
                object obj = formatter.Deserialize(strm);

                m_CmdBarsManagerData = (NCommandBarsManagerData)obj;
                m_CmdBarsManagerData.m_Manager = m_Manager;
				#endregion

                // Close the stream.
                strm.Close();
			} 
			catch(System.Exception)
			{
				bSuccess = false;
			}

			// Return if the deserialization was not successfull.
			if(bSuccess == false)
				return false;

            // Restore the properties of the command bars manager, contexts, ranges, toolbars, etc.
            LoadData(flags);
			
			return true;
		}
        /// <summary>
        /// Loads a command manager from the given stream.
        /// </summary>
        /// <param name="stream">A stream containing a command bars binary image</param>
        /// <returns>True if success, false otherwise.</returns>
        public bool Read(Stream stream)
        {
            try
            {
                BinaryFormatter formatter = new BinaryFormatter();
                formatter.Binder = new NCommandBarsStateBinder();
                m_CmdBarsManagerData = (NCommandBarsManagerData)formatter.Deserialize(stream);
                m_CmdBarsManagerData.m_Manager = m_Manager;
                // Restore the properties of the command bars manager, contexts, ranges, toolbars, etc.
                LoadData(m_Flags);
                return true;
            }
            catch
            {
                return false;
            }
        }

        internal void LoadData(Flags flags)
        {
            if(m_Manager.m_Parent.IsHandleCreated)
                NControlHelper.BeginUpdate(m_Manager.m_Parent);

            m_Manager.Hide();

            m_CmdBarsManagerData.m_Flags = flags;
            m_CmdBarsManagerData.LoadData();

            m_Manager.Show();

            if(m_Manager.m_Parent.IsHandleCreated)
                NControlHelper.EndUpdate(m_Manager.m_Parent, true);
        }
        #endregion

		#region Public Static Members
        internal static ImageList GetImageList(NCommandBarsManager manager, int index)
        {
            if(manager.m_arrImageLists == null)
                return null;

            if(index < 0 || index > manager.m_arrImageLists.Count - 1)
                return null;

            return manager.m_arrImageLists[index];
        }
        internal static int GetImageListIndex(NCommandBarsManager manager, ImageList imageList)
        {
            if(imageList == null)
                return -1;
            if(manager.m_arrImageLists == null)
                return -1;

            return manager.m_arrImageLists.IndexOf(imageList);
        }
		#endregion
        
        #region Public Properties
        public NCommandBarsManager	Manager
		{
            get {return m_Manager;}
			set 
            {
                m_Manager = value;
            }
        }
        /// <summary>
        /// Specifies which parts of the state will be persisted.
        /// </summary>
        public Flags                PersistencyFlags
        {
            get { return m_Flags; }
            set { m_Flags = value; }
        }
		#endregion

        #region Public Enumerations
        /// <summary>
        /// The flags indicate which parts of the state will be persisted.
        /// </summary>
        public enum Flags
        {
            None = 0x0,
            Toolbars = 0x2,
            Contexts = 0x4,
            Ranges = 0x8,
            ImageLists = 0x10,
            All = 0x1E
        }
        #endregion

        #region Fields
        internal NCommandBarsManagerData m_CmdBarsManagerData;
        [NonSerialized]
        internal NCommandBarsManager m_Manager;
        internal Flags m_Flags;
        #endregion
    }
	#endregion

	#region Class NCommandBarsStateBinder
	/// <summary>
	/// Lets the binary formatter build only the types a saved command bars state holds: the data of
	/// the manager, its toolbars, commands, contexts, ranges, image lists and palette, the enums of
	/// this library and the framework types and enums that data keeps. Any other type named in a
	/// state file or stream is refused before it is built, so the load fails.
	/// </summary>
	internal sealed class NCommandBarsStateBinder : SerializationBinder
	{
		static readonly Type[] s_HeldTypes = {
			typeof(NCommandBarsManagerData), typeof(NDockingToolbarData), typeof(NDockedStateBehavior),
			typeof(NCommandData), typeof(NSimpleCommandData), typeof(NControlHostCommandData),
			typeof(NComboBoxCommandData), typeof(NComboBoxData), typeof(NListBoxProperties),
			typeof(NListBoxItem), typeof(NFontListBoxItem), typeof(NFontInfo),
			typeof(NCommandContextData), typeof(ComboBoxContextData), typeof(NCommandProperties),
			typeof(NCommandEventPermissions), typeof(NDrawImageInfo), typeof(NMenuOptions),
			typeof(NShortcut), typeof(NRange), typeof(NImageListData), typeof(NUIPalette),
			typeof(NColorTable), typeof(NColorInfo), typeof(Nevron.UI.BlendStyle), typeof(Nevron.UI.CommonGlyphs),
			// A Type field (the saved object's class) is written as the framework's holder of a type.
			typeof(ArrayList), Type.GetType("System.UnitySerializationHolder"), typeof(Color), typeof(Point),
			typeof(Size), typeof(FontStyle), typeof(Bitmap), typeof(ImageListStreamer), typeof(ColorDepth),
			typeof(DockStyle), typeof(Keys)
		};

		public override Type BindToType(string assemblyName, string typeName)
		{
			foreach(Type type in s_HeldTypes)
				if(type.FullName == typeName)
					return type;

			Type held = typeof(NCommandBarsStateBinder).Assembly.GetType(typeName);
			if(held != null && held.IsEnum)
				return held;

			throw new SerializationException("A command bars state holds no " + typeName + ".");
		}
	}
	#endregion
}
