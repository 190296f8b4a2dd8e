/*
 * Keeps the command contexts and ranges for a bars manager and answers lookups over them: contexts
 * by ID, range, type or browsability, and commands gathered from the manager's toolbars. Commands
 * are not stored here; each command query walks the manager's toolbars again, so results follow
 * the current toolbars. Shortcut keys go to contexts first and to toolbar commands second.
 * Disposal disposes and clears the contexts and clears the ranges, once.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
		[TypeConverter(typeof(ExpandableObjectConverter))]
	public partial class NCommandManager : System.IDisposable, INPropertyPageProvider
	{
				#region Constructors
		public NCommandManager(NCommandBarsManager manager)
		{
			// The collection is created without an owner argument and is then given this object as
			// its manager.
			m_arrContexts = new NCommandContextCollection( null );
			m_arrContexts.m_Manager = this;
			m_arrRanges = new NRangeCollection( this );

			m_Manager = manager;
		}
		~NCommandManager()
		{
			this.Dispose(false);
		}
				#endregion
		
				#region Overrides
		public override string ToString()
		{
			return "Command Manager";
		}
				#endregion
		
				#region Methods
		public NCommandContext GetContext( int id )
		{
			foreach( NCommandContext context in m_arrContexts )
			{
				// Returns the first context with the ID, or null when none matches.
				if ( context.m_Properties.m_nID == id )
					return context;
			}
			return null;
		}
		public ArrayList GetContextsByRangeID( int rangeID, bool includeNonBrowsable )
		{
			ArrayList ret   = new ArrayList();
			NCommandContext obj = null;

			int count = m_arrContexts.Count;
			for( int i = 0; i < count; i++ )
			{
				obj = m_arrContexts[i];
				if ( obj.m_nRangeID != rangeID )
					continue;
				// Browsable contexts are always kept, and non-browsable ones only when
				// includeNonBrowsable is true; a hidden context in the range is returned only for
				// true.
				if ( !(!obj.m_fEditorBrowsable && !includeNonBrowsable))
					ret.Add( obj );				
			}
			return ret;
		}
		public ArrayList GetEditorBrowsableContexts()
		{
			ArrayList ret   = new ArrayList();
			NCommandContext obj = null;

			int count = m_arrContexts.Count;
			for( int i = 0; i < count; i++ )
			{
				obj = m_arrContexts[i];
				if ( !obj.m_fEditorBrowsable )
					continue;
				// A range ID of -1 skips the range check. Any other ID must name a browsable
				// range, and an ID absent from the ranges counts as not browsable.
				if ( obj.m_nRangeID == -1 || this.IsRangeEditorBrowsable( obj.m_nRangeID ) )
					ret.Add( obj );				
			}
			return ret;
		}		
		public ArrayList GetCommandsByID( int id )
		{
			// Commands from all toolbars are collected first and then filtered by ID, so every
			// command with that ID on any toolbar is returned.
			ArrayList commands = this.GetAllCommands();
			ArrayList arr      = new ArrayList();
			
			int count = commands.Count;
			NCommand item = null;
			for( int i = 0; i < count; i++ )
			{
				item = (NCommand)commands[i];
				if ( item.m_Properties.m_nID != id )
					continue;

				arr.Add( item );
			}
			return arr;
		}
		public ArrayList GetAllCommands()
		{
			return this.GetAllCommands( false );
		}
		public ArrayList GetAllCommands( bool visibleOnly )
		{
			ArrayList ret = new ArrayList();
			int count = m_Manager.m_Toolbars.Count;
			NToolbar tom = null;
			for( int i = 0; i < count; i++ )
			{
				tom = m_Manager.m_Toolbars[i];
				ret.AddRange( tom.GetCommands( visibleOnly ) );
			}
			return ret;
		}
		public ArrayList GetContexts( ContextType type )
		{
			ArrayList ret = new ArrayList();
			int count = m_arrContexts.Count;
			NCommandContext ct = null;
			for( int i = 0; i < count; i++ )
			{
				ct = m_arrContexts[i];
				if ( ct.m_Type == type )
					ret.Add( ct );						
			}

			return ret;
		}
		public bool ProcessShortcut(KeyEventArgs e)
		{
			// Contexts are checked before toolbar commands, and the first match handles the key
			// and ends the search. A context shortcut therefore wins over a command with the same
			// keys.
			foreach (NCommandContext context in m_arrContexts)
			{
				if (context.m_Properties.m_Shortcut.Match(e))
				{
					context.OnShortcut();
					return true;
				}				
			}
			ArrayList arr = this.GetAllCommands();

			int count       = arr.Count;
			NCommand command;

			for (int i = 0; i < count; i++)
			{
				command = arr[i] as NCommand;
				if (command.m_Properties.m_Shortcut.Match(e))
				{
					command.OnShortcut();
					return true;
				}
			}
			return false;
		}		
		public bool IsRangeEditorBrowsable( int rangeID )
		{
			int count   = m_arrRanges.Count;
			for( int i = 0; i < count; i++ )
			{
				NRange range = m_arrRanges[i];
				if ( range.ID == rangeID )
					return range.EditorBrowsable;
			}
			// Unknown range IDs report false.
			return false;
		}
		/// <summary>Gives the combo box contexts' lists the bars manager's palette.</summary>
		internal void RealizeCommandsPalette()
		{
			ArrayList arr = this.GetContexts( ContextType.ComboBox );
			for( int i = 0; i < arr.Count; i++ )
			{
				NComboBoxCommandContext ctx = arr[i] as NComboBoxCommandContext;
				ctx.m_HostedCombo.m_List.m_Renderer.m_Palette.Copy( this.m_Manager.m_Palette );
			}
		}
		public static ArrayList GetCommandsFromID( ArrayList commands, int id )
		{
			ArrayList arr = new ArrayList();
			
			foreach( NCommand command in commands )
			{
				if ( command.m_Properties.m_nID != id )
					continue;

				arr.Add( command );
			}
			return arr;
		}
				#endregion
		
				#region Properties
		[ Browsable( false ) ]
		public NPropertyPage PropertyPage
		{
			get
			{
				// Each read builds a new property page bound to this manager.
				return new NCommandManagerPropertyPage( this );
			}
		}
				#endregion
		
				#region IDisposable Members
		protected void Dispose(bool disposing)
		{
			// A second call returns at once, so the contexts are disposed only once.
			if(m_bDisposing)
				return;
			// From the finalizer (disposing false) only the flag is set and the contexts are not
			// touched.
			if (disposing)
			{
				foreach( NCommandContext ctx in m_arrContexts )
					ctx.Dispose();
				this.m_arrContexts.Clear();
				this.m_arrRanges.Clear();
			}
			m_bDisposing = true;
				
		}
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}
				#endregion

				#region Members
		[NonSerialized] internal NCommandContextCollection m_arrContexts;
		[NonSerialized] internal NRangeCollection m_arrRanges;
		[NonSerialized] internal NCommandBarsManager m_Manager;
		[NonSerialized] internal bool m_bDisposing;
				#endregion
	}
}
