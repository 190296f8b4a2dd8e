using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;

using Nevron.Utility;
using Nevron.Dom;
using Nevron.UI.WinForm.Design;

namespace Nevron.UI.WinForm.Controls
{
    /// <summary>
	/// Represents a set of related commands
	/// </summary> 	
    [ToolboxItem(false)]
	[DesignTimeVisible(false)]
	[DefaultProperty("Properties")]
	public partial class NCommandContext : Component, INCommandBarsObject, INShortcutProvider, INSerializable, ICloneable
	{
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary> 
		public NCommandContext()
		{   
			m_nRangeID = -1;
			m_sTooltipText = null;
			m_fEditorBrowsable = true;

			m_arrCommands = new ArrayList();

			// The insert and remove handlers must be attached before any child is added, or that
			// child would get no parent link.
			m_arrContexts = new NCommandContextCollection(this);		
			m_arrContexts.AfterInsert += new EventHandler(OnChildContextAdded);
			m_arrContexts.AfterRemove += new EventHandler(OnChildContextRemoved);		
		
			this.m_Type = ContextType.Simple;
			this.m_CCCollection = null;

			m_Properties = new NCommandProperties();
			m_Properties.PropertyChanged += new CommandPropertyChangedEventHandler(OnPropertiesPropertyChanged);
		}
		#endregion


		#region Overrides

		/// <summary>
		/// To string method
		/// </summary> 
		public override string ToString()
		{
			// A null text falls back to the type name. An empty text is returned as is.
			if (m_Properties.m_sText != null)
			{
				return m_Properties.m_sText;
			}

			return "NCommandContext";		
		}
		/// <summary>
		/// Dispose method
		/// </summary> 
		/// <param name="disposing"></param>
		protected override void Dispose(bool disposing)
		{
            if (disposing)
			{
				// Commands are only detached from the list here, not disposed. Child contexts are
				// disposed through their collection.
				m_arrCommands.Clear();
                
				m_arrContexts.Dispose();
			}

			base.Dispose(disposing);
        }

		#endregion

		#region Events

		private static readonly object EVENT_EXECUTING = new object();
		private static readonly object EVENT_EXECUTED = new object();

		/// <summary>
		/// Fired when a command is about to be executed. Set the Cancel property to true to prevent execution.
		/// </summary>
		[Category("Nevron.CommandContext")]
		[Description("Fired when a command is about to be executed. Set the Cancel property of the EventArgs to true to prevent the command from being executed.")]
		public event CommandContextCancelEventHandler					Executing
		{
			add    { Events.AddHandler(EVENT_EXECUTING, value); }
			remove { Events.RemoveHandler(EVENT_EXECUTING, value); }
		}
		/// <summary>
		/// Fired when a command have been executed.
		/// </summary>
		[Category("Nevron.CommandContext")]
		[Description("Fired when a command has been executed.")]
		public event CommandContextEventHandler							Executed
		{
			add    { Events.AddHandler(EVENT_EXECUTED, value); }
			remove { Events.RemoveHandler(EVENT_EXECUTED, value); }
		}

		#endregion

		#region Static members

		/// <summary>
		/// Creates a new NCommandContext
		/// </summary>
		/// <param name="text">The text of all commnds sharing this context</param>
		/// <param name="id">The id of all commnds sharing this context</param>
		/// <param name="images">The image-list of all commnds sharing this context</param>
		/// <param name="imageIndex">The image-index of all commnds sharing this context</param>
		/// <param name="rangeID">The id of the range for this context</param>
		/// <param name="sc">The scortcut of all commnds sharing this context</param>
		/// <param name="beginGroup">Vizuaize a begin group mark before this context</param>
		public static NCommandContext CreateContext(string text, int id, 
						ImageList images, int imageIndex, int rangeID,
						NShortcut sc, bool beginGroup)
		{
			NCommandContext context= new NCommandContext();

			context.m_nRangeID = rangeID;
			context.m_Properties.m_nId = id;
			context.m_Properties.m_ImageList = images;
			context.m_Properties.m_nImageIndex = imageIndex;
			context.m_Properties.m_fBeginGroup = beginGroup;
			context.m_Properties.m_sText = text;
			
			// A null shortcut leaves the default shortcut created by NCommandProperties in place.
			if (sc != null)
			{
				context.m_Properties.m_Shortcut = sc;
			}

			return context;
		}

		#endregion

		#region Command management
		/// <summary>
		/// Creates a new command
		/// </summary>
		/// <returns>The new command</returns>
		public virtual NCommand CreateCommand()
		{
			NCommand comm;
			
			if (this.IsDesignMode)
			{
				comm = CreateCommandInDesignTime();
			}
			else 
			{
				comm = CreateCommandInRunTime();
			}

			// A null from either factory leaves the context unchanged.
			if (comm == null)
			{
				return null;
			}

			UpdateNewCommand(comm);

			return comm;
		}
		/// <summary>
		/// Executes this context. Calls OnExecuted.
		/// </summary>
		public virtual bool Execute()
		{
			if (!CanExecute())
			{
				return false;
			}

			return OnExecuted(new CommandContextEventArgs(this));
		}
        /// <summary>
		/// Determines whether the context can be executed. Calls OnExecuting.
		/// </summary>
		public virtual bool CanExecute()
		{
			CommandContextCancelEventArgs arg = new CommandContextCancelEventArgs(this);
		
			if (!OnExecuting(arg))
			{
				return false;
			}

			return true;
		}
		/// <summary>
		/// Use to programaticaly enable / disable all command sharing this context.
		/// </summary>
        /// <param name="enable">The enabled state</param>
		public virtual void SetEnabled(bool enable)
		{
			NCommand comm;
			foreach(object obj in m_arrCommands)
			{
				comm = (NCommand)obj;
				comm.SetEnabled(enable);
			}

			// Commands only change their stored state above; their parents must redraw for the
			// change to show.
			UpdateCommands();
		}
		/// <summary>
		/// Gets the enabled state of the context
		/// </summary>
		public virtual bool GetEnabled()
		{		
			// The first command stands for all of them, since SetEnabled applies one value to
			// every command. With no commands the context reports enabled.
			if (m_arrCommands.Count == 0)
			{
				return true;
			}
			else
			{
				return ((NCommand)m_arrCommands[0]).m_fEnabled;
			}
		}
		/// <summary>
		/// Use to programaticaly set the checked state of all commands sharing this context.
		/// </summary>
        /// <param name="check">The checked state</param>
		public virtual void SetChecked(bool check)
		{		
			NCommand comm;
			foreach(object obj in m_arrCommands)
			{
				comm = (NCommand)obj;
				// Writes the field directly, whereas enabled state goes through
				// NCommand.SetEnabled.
				comm.m_fChecked = check;
			}
			UpdateCommands();
		}
		/// <summary>
		/// Gets the checked state of the context
		/// </summary>
		public virtual bool GetChecked()
		{	
			// With no commands the context reports unchecked. Otherwise the first command's state
			// is returned.
			if (m_arrCommands.Count == 0)
			{
				return false;
			}
			else
			{
				return ((NCommand)m_arrCommands[0]).m_fChecked;
			}
		}

		/// <summary>
		/// Adds the specified command to the context. Call CreateCommand
		/// </summary>
		/// <param name="comm">The command to add</param>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void AddCommand(NCommand comm)
		{
			// Adding a command twice is a no-op, so a command appears at most once in
			// m_arrCommands.
			if (m_arrCommands.Contains(comm))
			{
				return;
			}

			IComponentChangeService changeServ = null;
			// In the designer the change is bracketed by Changing and Changed notifications, so
			// the host records the new m_Context link for undo and code serialization.
			if (this.DesignMode)
			{
				changeServ = GetService(typeof(IComponentChangeService)) as IComponentChangeService;

				changeServ.OnComponentChanging(comm, null);
			}

			m_arrCommands.Add(comm);
			comm.m_Context = this;

			if (this.DesignMode)
			{
				changeServ.OnComponentChanged(comm, null, null, null);
			}
		}
		/// <summary>
		/// Removes the specified command from the context
		/// </summary>
		/// <param name="comm">The command to remove</param>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void RemoveCommand(NCommand comm)
		{
			if (m_arrCommands.IndexOf(comm) == -1)
			{
				return;
			}

			// Unknown commands are ignored by the check above. Removal clears the back link, so
			// the command no longer points to this context.
			m_arrCommands.Remove(comm);
			comm.m_Context = null;
		}
		/// <summary>
		/// Gets an array of all commands sharing this context
		/// </summary>
		public NCommand[] GetCommands()
		{
			NCommand[] arr = new NCommand[m_arrCommands.Count];
			m_arrCommands.CopyTo(arr);

			return arr;
		}
		/// <summary>
		/// Gets an array of all nested contexts to this context.
		/// </summary>
		public NCommandContext[] GetNestedContexts()
		{
			ArrayList list = new ArrayList();
			NCommandContext context;
			
			int count, i;
			// Depth-first, parent before its children. For children X(X1, X2) and Y the result is
			// X, X1, X2, Y.
			for (count = m_arrContexts.Count, i = 0; i < count; i++)
			{
				context = m_arrContexts[i];
				list.Add(context);
				if (context.m_arrContexts.Count != 0)
				{
					list.AddRange(GetNestedContexts(context));
				}
			}
			
			NCommandContext[] arr = new NCommandContext[list.Count];
			list.CopyTo(arr);

			return arr;
		}
		/// <summary>
		/// Gets an array of specific type nested contexts to this context.
		/// </summary>
		public NCommandContext[] GetNestedContexts(ContextType type)
		{
			ArrayList list = new ArrayList();
			NCommandContext context;
			
			int count, i;
			for (count = m_arrContexts.Count, i = 0; i < count; i++)
			{
				context = m_arrContexts[i];
				// A child whose type differs is skipped together with its whole subtree, so a
				// matching grandchild under a non-matching child is never returned.
				if (context.m_Type == type)
				{
					list.Add(context);
					if (context.m_arrContexts.Count != 0)
					{
						list.AddRange(GetNestedContexts(context, type));
					}
				}
			}
			
			NCommandContext[] arr = new NCommandContext[list.Count];
			list.CopyTo(arr);

			return arr;
		}
		/// <summary>
		/// Calls UpdateCommands of each parent containing commands sharing this context.
		/// </summary>
		public void UpdateCommands()
		{		
			// Several commands can share one parent. Collecting distinct parents first means each
			// parent is refreshed once, not once per command.
			ArrayList list = new ArrayList();
			int count = m_arrCommands.Count;
			{
				NCommand comm;
				for (int i = 0; i < count ; i++)
				{	
					comm = (NCommand)m_arrCommands[i];

					if (comm.m_Parent != null)
					{
						if (!list.Contains(comm.m_Parent))
						{
							list.Add(comm.m_Parent);
						}
					}
				}
			}
			
			count = list.Count;
			{
				NCommandParent parent;
				for (int i = 0; i < count; i++)				
				{	
					parent = (NCommandParent)list[i];
					parent.UpdateCommands(true, true);
				}
			}
		}

		#endregion     

		#region Properties

		/// <summary>
		/// The manager this context belongs to
		/// </summary>
		[Browsable(false)]
		public NCommandBarsManager Manager
		{
			get
			{
				// The manager is resolved from the top context only, because nested contexts are
				// held by their parent's collection rather than the manager's.
				NCommandContext context = this.TopContext;
				if (context.m_CCCollection == null)
				{
					return null;
				}
				if (context.m_CCCollection.m_Owner == null)
				{
					return null;
				}

				return context.m_CCCollection.m_Owner.m_Manager;
			}
		}
		/// <summary>
		/// Gets or sets the shortcut of this context.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public NShortcut Shortcut
		{
			get
			{
				return m_Properties.m_Shortcut;
			}
			set
			{
				m_Properties.m_Shortcut = value;
			}
		}
		/// <summary>
		/// Gets a description of the contex used in dictionary collections.
		/// </summary>
		[Browsable(false)]
		public string Description
		{
			get
			{
				// A null text gives just the prefix.
				return "Context: " + m_Properties.m_sText;
			}
		}

		#endregion

		#region INSerializable implementation

		/// <summary>
		/// Gets the serialization data for the store
		/// </summary>
		public virtual NSerializationData GetSerializationData()
		{
			NCommandContextData data = new NCommandContextData();
			data.Context = this;

			return data;
		}

		#endregion
		
		#region ICloneable implementation

		/// <summary>
		/// Creates a copy of this instance
		/// </summary>
        /// <returns>The copy</returns>
		public virtual object Clone()
		{
			Type viewType = this.GetType();
			try 
			{
				NCommandContext context = System.Activator.CreateInstance(viewType) as NCommandContext;
				if (context == null)
				{
					return null;
				}

				// Copies properties and settings only. Child contexts and commands are not cloned,
				// so the copy starts with none. Any failure while creating the instance yields
				// null.
				context.m_Properties.Copy(this.m_Properties);
				context.m_nRangeID = m_nRangeID;
				context.m_sTooltipText = m_sTooltipText;
				context.m_fEditorBrowsable = m_fEditorBrowsable;
				context.m_CommandToExecute = m_CommandToExecute;

				return context;
			}
			catch
			{
				return null;
			}
		}
		#endregion

		#region Implementation.
		
		/// <summary>
		/// Sets the specified command as the executing one and calls Execute
		/// </summary>
		/// <param name="comm">The command to execute</param>
		protected internal virtual bool ExecuteCommand(NCommand comm)
		{
			// Saves and restores the previous value so a nested ExecuteCommand call, made from
			// inside a handler, leaves the outer command in place when it returns.
			object oldCommand = this.m_CommandToExecute;
			this.m_CommandToExecute = comm;
			bool suc = Execute();
			this.m_CommandToExecute = oldCommand;
			return suc;
		}
		/// <summary>
		/// Executes the context without a command
		/// </summary>
		protected internal virtual void OnShortcut()
		{
			// A null command marks execution that did not come from a clicked item. Handlers read
			// m_CommandToExecute as null in that case.
			ExecuteCommand(null);
		}
		/// <summary>
		/// Called to set the ImageList to all commands containing this context
		/// </summary>
		protected internal virtual void SetImageList(ImageList value)
		{			
			m_Properties.m_ImageList = value;
		}
		/// <summary>
		/// Executing event
		/// </summary>
		protected internal virtual bool OnExecuting(CommandContextCancelEventArgs e)
		{
			// Executing bubbles to one place only. If this context has a handler, its Cancel flag
			// decides and neither the parent nor the manager is asked. Otherwise the parent is
			// asked, then the manager of the owning collection.
			CommandContextCancelEventHandler handler = (CommandContextCancelEventHandler)Events[EVENT_EXECUTING];
			if (handler != null)
			{
				handler(this, e);

				return !e.Cancel;
			}

			// A nested context with no handler of its own defers to its parent, which may in turn
			// defer up to the top context and then the manager.
			if (m_ParentContext != null)
			{
				return m_ParentContext.OnExecuting(e);
			}

			if (m_CCCollection == null)
			{
				return true;
			}
			else
			{
				if (m_CCCollection.m_Owner == null)
				{
					return true;
				}
				// Reached only with no handler here and no parent context. A collection with no
				// owner counts as "allowed", the same as an unowned context.
				return m_CCCollection.m_Owner.m_Manager.OnCommandContextExecuting(e);
			}
		}
		/// <summary>
		/// Executed event
		/// </summary>
		protected internal virtual bool OnExecuted(CommandContextEventArgs e)
		{
			// Executed uses the same chain as Executing. A handler found at any level makes the
			// result true. If no handler is found anywhere, the result is false, so Execute
			// reports false even though nothing cancelled it.
			CommandContextEventHandler handler = (CommandContextEventHandler)Events[EVENT_EXECUTED];
			if (handler != null)
			{
				handler(this, e);
				return true;
			}
			
			if (m_ParentContext != null)
			{
				return m_ParentContext.OnExecuted(e);
			}

			// No collection or owner means nobody handled the command, so false is returned rather
			// than true.
			if (m_CCCollection == null)
			{
				return false;
			}
			else
			{
				if (m_CCCollection.m_Owner == null)
				{
					return false;
				}
				return m_CCCollection.m_Owner.m_Manager.OnCommandContextExecuted(e);
			}
		}
		/// <summary>
		/// Gets a service from the parent component
		/// </summary>
		internal object GetServiceInternal(Type type)
		{
			return this.GetService(type);
		}
		/// <summary>
		/// Updates all commands with current shortcut
		/// </summary>
		internal void SetShortcutInternal()
		{
			foreach(object obj in m_arrCommands)
			{
				((NCommand)obj).m_Properties.m_Shortcut = m_Properties.m_Shortcut;
			}
		}
		/// <summary>
		/// Updates all commands with current ImageList
		/// </summary>
		internal void SetImageListInternal()
		{
			foreach(object obj in m_arrCommands)
			{
				// Commands whose image list was set by hand keep it. Only the rest follow the
				// context.
				if (!((NCommand)obj).m_Properties.m_fManualSetImageList)
				{
					((NCommand)obj).SetImageList(m_Properties.m_ImageList);
				}
			}
		}
		/// <summary>
		/// Gets all child contexts for a given parent - recursively.
		/// </summary>
		private ArrayList GetNestedContexts(NCommandContext parent)
		{
			ArrayList list = new ArrayList();
			if (parent.m_arrContexts.Count == 0)
			{
				return list;
			}

			NCommandContext context;
			int count = parent.m_arrContexts.Count;
			for (int i = 0; i < count; i++)
			{
				context = parent.m_arrContexts[i];
				list.Add(context);
				if (context.m_arrContexts.Count != 0)
				{
					list.AddRange(GetNestedContexts(context));
				}
			}

			return list;
		}
		/// <summary>
		/// Gets all child contexts for a given parent - recursively.
		/// </summary>
		private ArrayList GetNestedContexts(NCommandContext parent, ContextType type)
		{
			ArrayList list = new ArrayList();

			NCommandContext context;
			int count = parent.m_arrContexts.Count;
			for (int i = 0; i < count; i++)
			{
				context = parent.m_arrContexts[i];
				if (context.m_Type == type)
				{
					list.Add(context);
					if (context.m_arrContexts.Count != 0)
					{
						list.AddRange(GetNestedContexts(context, type));
					}
				}
			}

			return list;
		}

		#endregion

		#region Event Handling

		private void OnPropertiesPropertyChanged(object sender, CommandPropertyChangedEventArgs e)
		{
			bool fUpdate = false;
			// Only Shortcut and ImageList are pushed to existing commands here. Other property
			// changes do not reach commands through this handler.
			switch(e.PropertyName)
			{
				case "Shortcut":
					SetShortcutInternal();
					fUpdate = true;
					break;
				case "ImageList":
					SetImageList(m_Properties.m_ImageList);
					SetImageListInternal();
					fUpdate = true;
					break;
			}
			if (fUpdate)
			{
				UpdateCommands();
			}
		}
		/// <summary>
		/// ChildContextAdded event handler
		/// </summary>
		private void OnChildContextAdded(object sender, System.EventArgs e)
		{
			// Keeps m_ParentContext in step with membership in m_arrContexts, which the executing
			// chain and TopContext rely on.
			NCommandContext context = sender as NCommandContext;
			context.m_ParentContext = this;
		}
		/// <summary>
		/// ChildContextRemoved event handler
		/// </summary>
        private void OnChildContextRemoved(object sender, System.EventArgs e)
		{
			NCommandContext context = sender as NCommandContext;
			context.m_ParentContext = null;
		}

		#endregion
        
		#region Create / Update command

		/// <summary>
		/// Creates a command to share this context
		/// </summary>
		protected virtual NCommand CreateCommandInDesignTime()
		{		
			// Creating through the designer host sites the command so it is serialized into the
			// form. Without a host, null is returned and CreateCommand returns null without
			// registering anything.
			IDesignerHost cc = GetService(typeof(IDesignerHost)) as IDesignerHost;
			if (cc == null)
			{
				return null;
			}
			
			return (NCommand)cc.CreateComponent(typeof(NCommand));
		}
		/// <summary>
		/// Creates a command to share this context
		/// </summary>
		protected virtual NCommand CreateCommandInRunTime()
		{
			return new NCommand();
		}
		/// <summary>
		/// Updates a newly created command with information
		/// </summary>
		protected virtual void UpdateNewCommand(NCommand comm)
		{
			// Order matters. Properties are copied first, then enabled and checked are taken from
			// existing commands. The command is registered only after that, so GetEnabled and
			// GetChecked do not read the new command itself.
			comm.m_Properties.Copy(this.m_Properties);
			comm.SetImageList(m_Properties.m_ImageList);
			comm.m_State.m_CurrStyle = m_Properties.m_Style;
			comm.m_fChecked = GetChecked();
			comm.SetEnabled(GetEnabled());

			this.AddCommand(comm);

			NCommand command;
			// Each child context creates its own command, recursively, and that command becomes a
			// sub-item of the new one. The item tree therefore mirrors the context tree.
			foreach(NCommandContext childContext in m_arrContexts)
			{
				command = childContext.CreateCommand();	
				comm.m_arrCommands.Add(command);
			}
		}

		#endregion

		#region INCommandBarsObject implementation

		internal bool IsDesignMode
		{
			get
			{
				return this.DesignMode;
			}
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets the id of the range this context belongs to.
		/// Use this property to specify relatively positioned contexts. For example assigning 
		/// a 0 value to the RangeID property specifies that this context "is inside" the range 0. 
		/// </summary>
		[Category("Nevron.CommandContext")]
		[Description("Gets or sets the id of the range this context belongs to.")]
		[DefaultValue(-1)]
		public int RangeID
		{
			get
			{
				return m_nRangeID;
			}
			set
			{
				// Setting the same value returns early and skips refreshing every parent.
				if (value == m_nRangeID) return;

				m_nRangeID = value;
				UpdateCommands();
			}
		}
		/// <summary>
		/// Gets or sets the text that will be displayed when the mouse hovers a command sharing this context.
		/// If the TooltipText property is null tooltips for all commands will use their text.
		/// </summary>
		[Category("Nevron.CommandContext")]
		[Description("Gets or sets the text that will be displayed when the mouse hovers a command sharing this context.")]
		[DefaultValue(null)]
		public string TooltipText
		{
			get
			{
				return m_sTooltipText;
			}
			set
			{
				m_sTooltipText = value;
			}
		}
		/// <summary>
		/// Gets the type of the context.
		/// </summary>
		[Browsable(false)]
		public ContextType ContextType
		{
			get
			{
				return this.m_Type;
			}
		}	
		/// <summary>
		/// Gets the collection of all nested contexts.
		/// </summary>
		[Description("Gets nested contexts for this context.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Nevron.CommandContext")]
		public NCommandContextCollection Contexts
		{
			get
			{
				return m_arrContexts;
			}
		}
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeContexts()
		{
			// An empty collection is not written to the designer code.
			return m_arrContexts.Count > 0;
		}
		/// <summary>
		/// Gets the parent context of this context.
		/// </summary>
		[Browsable(false)]
		public NCommandContext ParentContext
		{
			get
			{
				return this.m_ParentContext;
			}
		}
		/// <summary>
		/// Gets the top element of the context hierarchy.
		/// </summary>
		[Browsable(false)]
		public NCommandContext TopContext
		{
			get
			{
				// Walks two levels per pass. For a chain A <- B <- C, starting at C, parent is B,
				// B still has a parent, so child becomes B. Next, parent is A, which has none, so
				// A is returned.
				if (m_ParentContext == null)
				{
					return this;
				}

				NCommandContext parent;
				NCommandContext child = this;
				
				while (true)
				{
					parent = child.m_ParentContext;
					if (parent == null)
					{
						return child;
					}
					if (parent.m_ParentContext == null)
					{
						return parent;
					}
					child = parent;
				}
			}
		}
		/// <summary>
		/// Determines whether this context has no parent context
		/// </summary>
		[Browsable(false)]
		public bool IsTopLevel
		{
			get
			{
				return this.m_ParentContext == null;
			}
		}
		/// <summary>
		/// Gets or sets a value indicating whether the context will appear in the "Customize" dialog of the NCommandBarsManager.
		/// </summary>
		[Category("Nevron.CommandContext")]
		[Description("Gets or sets a value indicating whether the context will appear in the \"Customize\" dialog of the NCommandBarsManager.")]
		[DefaultValue(true)]
		public bool EditorBrowsable
		{
			get
			{
				return m_fEditorBrowsable;
			}
			set
			{
				m_fEditorBrowsable = value;
			}
		}
		/// <summary>
		/// Gets or sets the properties for this context
		/// </summary>
		[Description("Gets or sets the command properties for this context.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Nevron.CommandContext")]
		public NCommandProperties Properties
		{
			get
			{
				return m_Properties;
			}
			set
			{
				m_Properties = value;
			}
		}

		[NObfuscatorVisible(false)]
		private bool ShouldSerializeProperties()
		{
            return NUISystem.ShouldSerializeObject(m_Properties);
		}

		#endregion

		#region Fields

		//A range of contexts this context belongs to 
		internal int								m_nRangeID;

		//Editor brwosable
		internal bool								m_fEditorBrowsable;

		//Command properties shared by this context
		internal NCommandProperties					m_Properties;

		//Other contexts this context is connected with
		[NonSerialized]
		internal NCommandContextCollection			m_arrContexts;

		//Collection containing this context
		[NonSerialized]
		internal NCommandContextCollection			m_CCCollection;

		//Reference to context containing this context
		[NonSerialized]
		internal NCommandContext					m_ParentContext;

		//Commands this context controls
		[NonSerialized]
		internal ArrayList							m_arrCommands;

		//When executing this property tells which command was clicked
		[NonSerialized]
		internal object								m_CommandToExecute;
		//Tooltip text for all comms using this context
		internal string								m_sTooltipText;

		//Type of this context builtin or simple
		internal ContextType						m_Type;

		#endregion
	}
}
