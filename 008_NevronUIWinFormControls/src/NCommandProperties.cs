using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using Nevron.UI;
using Nevron.UI.WinForm.Design;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Describes command's appearance and behavior.
	/// </summary>
	[Serializable]
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public partial class NCommandProperties : ICloneable, INImageListProvider, IDisposable, INPaletteProvider
	{
		#region Fields

		internal string m_sText;
		internal string m_sTooltipText;
		internal int m_nImageIndex;
		internal int m_nSelectedImageIndex;
		internal int m_nPressedImageIndex;
		internal int m_nID;
		[NNonCloneableField]
		internal NDrawImageInfo m_ImageInfo;
		internal bool m_bBeginGroup;
		internal bool m_bMenuCenteredText;
		internal bool m_bFadeImage;
		internal bool m_bImageShadow;
		internal bool m_bCloseMenuOnClick;
		internal bool m_bUseParentImageList;
		internal bool m_bDesignable;
		internal bool m_bSelectable;
		internal bool m_bVisible;
		internal bool m_bTooltipShortcut;
		internal bool m_bTooltipImage;
		internal bool m_bTooltipHeading;
		internal Type m_MenuWindowType;
		internal CommonGlyphs m_CommonImage;
		[NonSerialized]
		internal bool m_bComponentHasImageList;
		[NonSerialized]
		internal NCommand m_Owner;
		[NNonCloneableField]
		internal NMenuOptions m_MenuOptions;
		[NNonCloneableField]
		internal NCommandEventPermissions m_EventPermissions;
		[NonSerialized]
		internal ImageList m_ImageList;
		[NonSerialized]
		internal object m_Tag;
		internal CommandStyle m_Style;
		internal ShowArrowStyle m_ShowArrowStyle;
		internal DropDownBehaviour m_DropDownBehaviour;
		[NNonCloneableField]
		internal NShortcut m_Shortcut;
		[NonSerialized]
		internal bool m_bDisposed;
		[NonSerialized]
		internal EventHandlerList m_EventList;
		[NonSerialized]
		private static object EventPropertyChanging;
		[NonSerialized]
		private static object EventPropertyChanged;

		#endregion

		#region Constructor

		/// <summary>
		/// Initializes the keys of the command property events
		/// </summary>
		static NCommandProperties()
		{
			// Shared key objects for the event list; every instance uses the same two keys to
			// store and find its handlers.
			NCommandProperties.EventPropertyChanging	= new object();
			NCommandProperties.EventPropertyChanged	= new object();
		}

		/// <summary>
		/// Creqates a new instance of the NCommandProperties class with default settings
		/// </summary>
		public NCommandProperties()
		{
			this.m_sText				= "";
			this.m_sTooltipText			= null;
			this.m_nImageIndex			= -1;
			this.m_nSelectedImageIndex	= -1;
			this.m_nPressedImageIndex   = -1;
			this.m_nID					= -1;
			this.m_Style				= CommandStyle.Default;
			this.m_ShowArrowStyle		= ShowArrowStyle.Default;
			
			this.m_DropDownBehaviour = DropDownBehaviour.Default;
			this.m_Tag = null;
			this.m_ImageList = null;
			this.m_ImageInfo = new NDrawImageInfo();

			m_bMenuCenteredText = false;
			m_bFadeImage				= false;
			m_bImageShadow				= false;
			m_bBeginGroup				= false;
			m_bCloseMenuOnClick			= true;

			this.m_bComponentHasImageList = false;
			this.m_bUseParentImageList	= false;
			this.m_bDesignable			= true;
			this.m_bSelectable			= true;
			this.m_bTooltipShortcut		= true;
			this.m_bTooltipHeading		= true;
			this.m_bTooltipImage		= true;
			this.m_bVisible				= true;
			
			this.m_Shortcut				= new NShortcut(System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None);
			// Menu options get a back reference to this property set, and the instance is kept by
			// Copy, which copies values into it.
			this.m_MenuOptions			= new NMenuOptions(this);

			this.m_EventPermissions		= new NCommandEventPermissions();

			this.m_bDisposed			= false;
			this.m_EventList			= new EventHandlerList();
			this.m_MenuWindowType		= null;
			// Zero rather than a named member, so it is the default value of the CommonGlyphs
			// enum.
			this.m_CommonImage			= 0;
		}

		/// <summary>
		/// Creates a new instance of the NCommandProperties class with default setteings
		/// </summary>
		internal NCommandProperties(NCommand comm) : this()
		{
			// Owner link used to flush the command and to ask its parent before a change is
			// applied.
			this.m_Owner = comm;
		}

		/// <summary>
		/// Finalizer
		/// </summary>
		~NCommandProperties()
		{
			this.Dispose(false);
		}

		#endregion

		#region ICloneable Members

		/// <summary>
		/// Creates a clone of the command's properties.
		/// </summary>
		public object Clone()
		{
			// Built with the parameterless constructor, so the clone has no owner; its changes
			// never flush or consult a command until an owner is set.
			NCommandProperties clone = new NCommandProperties();
			
			clone.Copy(this);

			return clone;
		}

		#endregion
		
		#region IDisposable Members

		/// <summary>
		/// Destroys the command properties.
		/// </summary>
		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}
		/// <summary>
		/// Destroys the command properties.
		/// </summary>
		protected void Dispose(bool disposing)
		{
			// Repeated calls, or the finalizer after an explicit Dispose, do nothing past the
			// first.
			if (this.m_bDisposed)
				return;
		    
			this.m_bDisposed = true;

			// Managed resources are released only on an explicit Dispose; the finalizer path
			// leaves the event list untouched because it may already have been collected.
			if (disposing)
			{
				if (this.m_EventList != null)
				{
					this.m_EventList.Dispose();
				}

				this.PerformDispose();
			}
		}
		/// <summary>
		/// Performs additional tasks during destruction of the command properties.
		/// </summary>
		protected virtual void PerformDispose()
		{
		}
		#endregion

		#region INPaletteProvider Members

		/// <summary>
		/// Gets or sets the palette of the associated command(if any)
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public NPalette Palette
		{
			get
			{
				// Palette comes only from the owning command; without an owner there is none, and
				// setting it has no effect.
				if (this.m_Owner != null)
					return this.m_Owner.Palette;
				else
					return null;
			}
			set
			{
				// ignore the set
			}
		}
		/// <summary>
		/// Gets or sets the palette inheritance of the associated command(if any)
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public PaletteInheritance PaletteInheritance
		{
			get
			{
				return PaletteInheritance.All;
			}
			set
			{
				// ignore the set
			}
		}
		/// <summary>
		/// Applies the specified palette to the command's properties
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ApplyPalette(NPalette palette)
		{
			// ignore
		}
		#endregion

		#region Events

		/// <summary>
		/// Occurs when a command property is about to be changed
		/// </summary>
		[Browsable(false)]
		public event CommandPropertyChangingEventHandler PropertyChanging
		{
			add { this.m_EventList.AddHandler(NCommandProperties.EventPropertyChanging, value); }
			remove { this.m_EventList.RemoveHandler(NCommandProperties.EventPropertyChanging, value); }
		}
		/// <summary>
		/// Occurs when a command property has changed
		/// </summary>
		[Browsable(false)]
		public event CommandPropertyChangedEventHandler PropertyChanged
		{
			add { this.m_EventList.AddHandler(NCommandProperties.EventPropertyChanged, value); }
			remove { this.m_EventList.RemoveHandler(NCommandProperties.EventPropertyChanged, value); }
		}

		#endregion

		#region Methods

		/// <summary>
		/// Issues a deep copy from the specified object.
		/// </summary>
		public void Copy(NCommandProperties props)
		{
			// Field-by-field copy first; the fields below are then copied into this instance's own
			// objects, so menu options, permissions, image info and shortcut are not shared with
			// the source.
			NUISystem.CopyFields(props, this);
			
			// Copy possible "deep ref" fields

			this.m_ImageInfo.Copy(props.m_ImageInfo);
			// The image list and tag are copied by reference, so both property sets point to the
			// same ImageList and tag object.
			this.m_ImageList	= props.ImageList;
			this.m_Tag			= props.m_Tag;
			this.m_MenuOptions.Copy(props.m_MenuOptions);
			this.m_EventPermissions.Copy(props.m_EventPermissions);
			// Only the shortcut IDs are copied into the existing NShortcut, keeping this
			// instance's object rather than the source's.
			this.m_Shortcut.m_LocalID	= props.m_Shortcut.m_LocalID;
			this.m_Shortcut.m_GlobalID	= props.m_Shortcut.m_GlobalID;
		}
		/// <summary>
		/// Returns string representation of this command properties.
		/// </summary>
		public override string ToString()
		{
			return "Command Properties";
		}
		/// <summary>
		/// Fires the PropertyChanging event
		/// </summary>
		protected internal virtual bool OnPropertyChanging(CommandPropertyChangingEventArgs e)
		{
			// Handlers are looked up by key in the event list, so this returns true (cancel) as
			// soon as any subscriber sets e.Cancel, and the owner's parent is then not consulted.
			CommandPropertyChangingEventHandler handler = (CommandPropertyChangingEventHandler)this.m_EventList[NCommandProperties.EventPropertyChanging];
			if (handler != null)
			{
				handler(this,e);

				if (e.Cancel == true)
					return true;
			}

			// ask the parent whether it accepts the change
			if (this.m_Owner != null && this.m_Owner.m_Parent != null)
				return !this.m_Owner.m_Parent.CanAcceptPropertyChange(e.PropertyName, e.NewValue);
			else
				return false;
		}
		/// <summary>
		/// Fires the PropertyChanged event
		/// </summary>
		protected internal virtual void OnPropertyChanged(CommandPropertyChangedEventArgs e)
		{
			// The owner is flushed before subscribers run, so PropertyChanged handlers see the
			// command already redrawn with the new value.
			if (this.m_Owner != null)
				this.m_Owner.FlushCommand(true, FlushReason.Total);
			CommandPropertyChangedEventHandler handler = (CommandPropertyChangedEventHandler)this.m_EventList[NCommandProperties.EventPropertyChanged];
			if (handler != null) 
				handler(this, e);
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets the text associated with the command
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue("")]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets the text associated with the command.")]
		public string Text
		{
			get
			{
				return this.m_sText;
			}
			set
			{
				// Each setter follows the same order: skip when unchanged, ask OnPropertyChanging
				// (which may cancel), store, then raise OnPropertyChanged with the old value so
				// the owner redraws.
				if (m_sText == value)
					return;

				bool cancel = OnPropertyChanging(new CommandPropertyChangingEventArgs("Text", value, m_Owner));
				if (cancel)
					return;

				string oldValue = this.m_sText;

				this.m_sText = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("Text", oldValue, m_Owner));
			}
		}
		
		/// <summary>
		/// Gets or sets the tooltip text to be displayed when the command is selected
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(null)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets the tooltip text to be displayed when the command is selected.")]
		public string TooltipText
		{
			get
			{	
				return m_sTooltipText;	
			}
			set
			{
				if (m_sTooltipText == value)
					return;
				
				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("TooltipText", value, m_Owner));
				if (cancel)
					return;

				string oldValue = this.m_sTooltipText;

				this.m_sTooltipText = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs("TooltipText", oldValue, m_Owner));
			}
		}

		/// <summary>
		/// Gets or sets the image index from the assigned image list
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(-1)]
		[Category("Nevron.CommandProperties")]
		[Editor(typeof(ImageSelectionUIIndxTypeEditor), typeof(UITypeEditor))]
		[Description("Gets or sets the image index from the assigned image list.")]
		public int ImageIndex
		{
			get
			{
				return m_nImageIndex;
			}
			set
			{
				if (m_nImageIndex == value)
					return;

				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("ImageIndex", value, m_Owner));
				if (cancel)
					return;

				int oldValue = this.m_nImageIndex;

				this.m_nImageIndex = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("ImageIndex",  oldValue, m_Owner));
			}
		}
		/// <summary>
		/// Gets or sets the image index to use when the command is hovered(selected)
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(-1)]
		[Category("Nevron.CommandProperties")]
		[Editor(typeof(ImageSelectionUIIndxTypeEditor), typeof(UITypeEditor))]
		[Description("Gets or sets the image index to use when the command is hovered(selected).")]
		public int SelectedImageIndex
		{
			get
			{
				return m_nSelectedImageIndex;
			}
			set
			{
				if (m_nSelectedImageIndex == value)
					return;

				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("SelectedImageIndex", value, m_Owner));
				if (cancel)
					return;

				int oldValue = this.m_nSelectedImageIndex;

				this.m_nSelectedImageIndex = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("SelectedImageIndex",  oldValue, m_Owner));
			}
		}
		/// <summary>
		/// Gets or sets the image index to use when the command is pressed(pushed)
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(-1)]
		[Category("Nevron.CommandProperties")]
		[Editor(typeof(ImageSelectionUIIndxTypeEditor), typeof(UITypeEditor))]
		[Description("Gets or sets the image index to use when the command is pressed(pushed).")]
		public int PressedImageIndex
		{
			get
			{
				return this.m_nPressedImageIndex;
			}
			set
			{
				if (this.m_nPressedImageIndex == value)
					return;

				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("PressedImageIndex", value, m_Owner));
				if (cancel)
					return;

				int oldValue = this.m_nPressedImageIndex;

				this.m_nPressedImageIndex = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("PressedImageIndex",  oldValue, m_Owner));
			}
		}

		/// <summary>
		/// Gets or sets the unique identifier of the command.
		/// </summary>
		[NDesignOnlyBrowsable(true)]
		[DefaultValue(-1)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets the unique identifier of the command.")]
		public int ID
		{
			get
			{
				return this.m_nID;
			}
			set
			{
				if (m_nID == value)
					return;

				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("ID", value, m_Owner));
				if (cancel)
					return;

				int oldValue = this.m_nID;

				this.m_nID = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("ID",  oldValue, m_Owner));
			}
		}

		/// <summary>
		/// Gets or sets a value associated with the command
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public object Tag
		{
			get
			{
				return this.m_Tag;
			}
			set
			{
				// Reference comparison, so an equal but distinct object still raises the change
				// events.
				if (this.m_Tag == value)
					return;

				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("Tag", value, m_Owner));
				if (cancel)
					return;

				object oldValue = this.m_Tag;

				this.m_Tag = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("Tag",  oldValue, m_Owner));
			}
		}

		/// <summary>
		/// Gets or sets a value whether the menu command text will be centered.
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(false)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets a value whether the text will be centered if the command is parented by a NMenuWindow.")]
		public bool MenuCenteredText
		{
			get
			{
				return this.m_bMenuCenteredText;
			}
			set
			{
				if (value == this.m_bMenuCenteredText)
					return;

				bool bCancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("MenuCenteredText", value, m_Owner));
				if (bCancel)
					return;

				bool bOldValue = this.m_bMenuCenteredText;

				this.m_bMenuCenteredText = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("MenuCenteredText",  bOldValue, m_Owner));
			}
		}
		/// <summary>
		/// Gets or sets a value whether the command image(if any) will be faded when drawn in default state.
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(false)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets a value whether the command image(if any) will be faded when drawn in default state.")]
		public bool FadeImage
		{
			get
			{
				return m_bFadeImage;
			}
			set
			{
				if (value == this.m_bFadeImage)
					return;

				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("FadeImage", value, m_Owner));
				if (cancel)
					return;

				bool oldValue = this.m_bFadeImage;

				this.m_bFadeImage = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("FadeImage",  oldValue, m_Owner));
			}
		}
		/// <summary>
		/// Gets or sets a value whether the command image(if any) will have shadow when hovered.
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(false)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets a value whether the command image(if any) will have shadow when hovered.")]
		public bool ImageShadow
		{
			get
			{
				return m_bImageShadow;
			}
			set
			{
				if (value == this.m_bImageShadow)
					return;

				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("ImageShadow", value, m_Owner));
				if (cancel)
					return;

				bool oldValue = this.m_bImageShadow;

				this.m_bImageShadow = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("ImageShadow",  oldValue, m_Owner));
			}
		}
		/// <summary>
		/// Gets or sets a value whether the command will begin a group
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(false)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets a value whether the command will begin a group.")]
		public bool BeginGroup
		{
			get
			{
				return this.m_bBeginGroup;
			}
			set
			{
				if (value == this.m_bBeginGroup)
					return;

				bool bCancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("BeginGroup", value, m_Owner));
				if (bCancel)
					return;

				bool bOldValue = this.m_bBeginGroup;

				this.m_bBeginGroup = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("BeginGroup",  bOldValue, m_Owner));
			}
		}
		/// <summary>
		/// Gets or sets a value whether the command will display drop down arrow if it contains children commands
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(ShowArrowStyle.Default)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets a value whether the command will indicate with arrow that it contains children commands.")]
		public ShowArrowStyle ShowArrowStyle
		{
			get
			{
				return this.m_ShowArrowStyle;
			}
			set
			{
				if (value == this.m_ShowArrowStyle)
					return;

				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("ShowArrowStyle", value, m_Owner));
				if (cancel)
					return;

				ShowArrowStyle oldValue = this.m_ShowArrowStyle;

				this.m_ShowArrowStyle = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("ShowArrowStyle",  oldValue, m_Owner));
			}
		}
		/// <summary>
		/// Gets or sets the drop down behaviour of the command
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(DropDownBehaviour.Default)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets the drop-down behavior of the command.")]
		public DropDownBehaviour DropDownBehaviour
		{
			get
			{
				return this.m_DropDownBehaviour;
			}
			set
			{
				if (value == this.m_DropDownBehaviour)
					return;

				bool bCancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("DropDownBehaviour", value, m_Owner));
				if (bCancel)
					return;

				DropDownBehaviour oldValue = this.m_DropDownBehaviour;

				this.m_DropDownBehaviour = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("DropDownBehaviour",  oldValue, m_Owner));
			}
		}
		/// <summary>
		/// Gets or sets a value whether the command will close its parent menu(if the parent is a menu window if it is clicked)
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(true)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets a value indicating whether the command will close its parent menu (if the parent is a menu window) when clicked.")]
		public bool CloseMenuOnClick
		{
			get
			{
				return m_bCloseMenuOnClick;
			}
			set
			{
				if (m_bCloseMenuOnClick == value)
					return;

				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("CloseMenuOnClick", value ,m_Owner));
				if (cancel)
					return;
				
				// Read through the property before the field is set, so this holds the old value.
				bool bValue = CloseMenuOnClick;

				this.m_bCloseMenuOnClick = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs ("CloseMenuOnClick",  bValue,m_Owner));
			}
		}
		/// <summary>
		/// Gets or sets a value whether the image of the command will be displayed in its tooltip
		/// </summary>
		[DefaultValue(true)]
		[Description("Gets or sets a value indicating whether command's image will be displayed in its tooltip.")]
		public bool TooltipImage
		{
			get
			{
				return m_bTooltipImage;
			}
			set
			{
				// Unlike most setters, the three tooltip flags raise no events and cannot be
				// cancelled, so setting them does not flush the owner.
				m_bTooltipImage = value;
			}
		}
		/// <summary>
		/// Gets or sets a value whether the shortcut of the command will be displayed in the tooltip(if any)
		/// </summary>
		[DefaultValue(true)]
		[Description("Gets or sets a value indicating whether command's shortcut will be displayed in its tooltip.")]
		public bool TooltipShortcut
		{
			get
			{
				return m_bTooltipShortcut;
			}
			set
			{
				m_bTooltipShortcut = value;
			}
		}
		/// <summary>
		/// Gets or sets a value whether the heading of the command will be displayed in the tooltip(if any)
		/// </summary>
		[DefaultValue(true)]
		[Description("Gets or sets a value indicating whether command's tooltip will display the text of the command as a heading.")]
		public bool TooltipHeading
		{
			get
			{
				return m_bTooltipHeading;
			}
			set
			{
				m_bTooltipHeading = value;
			}
		}
		/// <summary>
		/// Gets or sets the image list for the command and its children commands
		/// </summary>
		[NDesignOnlyBrowsable(true)]
		[TypeConverter(typeof(ReferenceConverter))]
		[Category("Nevron.Command")]
		[Description("Gets or sets the ImageList for the command and its children commands.")]
		public ImageList ImageList
		{
			get
			{
				return m_ImageList;
			}
			set
			{
				if (m_ImageList == value)
					return;
				
				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("ImageList", value, m_Owner));
				if (cancel)
					return;

				// Records that the list was set directly on this property set;
				// ShouldSerializeImageList persists it only in that case.
				this.m_bComponentHasImageList = (value != null);
				
				ImageList oldValue = this.m_ImageList;

				this.m_ImageList = value;

				// The owner is given the new list before PropertyChanged runs, so the redraw uses
				// it.
				if (m_Owner != null)
					m_Owner.SetImageList (value);

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs("ImageList", oldValue, m_Owner));
			}
		}
		/// <summary>
		/// Determines whether to serialize the image list.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeImageList()
		{
			if (m_ImageList == null)
				return false;

			return this.m_bComponentHasImageList;
		}
		/// <summary>
		/// Gets or sets the shortcut associated with the command.
		/// </summary>
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets the keyboard shortcut associated with the command.")]
		public NShortcut Shortcut
		{
			get
			{
				return this.m_Shortcut; ;
			}
			set
			{
				// Equals compares by value, so assigning an equal shortcut does nothing.
				if (this.m_Shortcut.Equals(value))
					return;

				bool bCancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("Shortcut", value, m_Owner));
				if (bCancel)
					return;

				// A separate copy of the old shortcut, so the Changed event carries the old keys
				// even if the stored object is later changed.
				NShortcut oldValue = new NShortcut(m_Shortcut.m_LocalID, m_Shortcut.m_GlobalID);

				this.m_Shortcut = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs("Shortcut", oldValue, m_Owner));
			}
		}
		/// <summary>
		/// Determines whether to serialize the shortcut.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool   ShouldSerializeShortcut ()
		{
			return !this.m_Shortcut.IsEmpty();
		}


		/// <summary>
		/// Gets or sets the style of the command
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(CommandStyle.Default)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets the style of the command.")]
		public CommandStyle Style
		{
			get
			{
				return this.m_Style;
			}
			set
			{
				if (this.m_Style == value)
					return;

				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("Style", value, m_Owner));
				if (cancel)
					return;

				CommandStyle oldValue = this.m_Style;
				
				this.m_Style = value;
				
				if (this.m_Owner != null)
				{
					// A non-default style is applied to the owner's current style at once; Default
					// makes the owner take its parent's style, and without a parent the current
					// style is left unchanged.
					if (value != CommandStyle.Default)
						this.m_Owner.m_State.m_CurrStyle = value;
					else if (this.m_Owner.m_Parent != null)
						this.m_Owner.m_State.m_CurrStyle = this.m_Owner.m_Parent.m_Style;
				}

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs("Style", oldValue, m_Owner));
			}
		}

		/// <summary>
		/// Gets or sets whether the command can change at runtime.
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(true)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets a value whether this command might be changed at run-time.")]
		public bool Designable
		{
			get
			{
				return this.m_bDesignable;
			}
			set
			{
				if (value == this.m_bDesignable)
					return;

				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("Designable", value, m_Owner));
				if (cancel)
					return;

				bool oldValue = this.m_bDesignable;

				this.m_bDesignable = value;
				
				this.OnPropertyChanged(new CommandPropertyChangedEventArgs("Designable", oldValue, m_Owner));
			}
		}
		/// <summary>
		/// Gets or sets a value whether the command might be selected(i.e hoved).
		/// </summary>
		[NRunTimeBrowsable(true)]
		[DefaultValue(true)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets a value whether the command is selectable.")]
		public bool Selectable
		{
			get
			{
				return this.m_bSelectable;
			}
			set
			{
				if (value == this.m_bSelectable)
					return;
				
				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("Selectable", value, m_Owner));
				if (cancel)
					return;

				bool oldValue = this.m_bSelectable;

				this.m_bSelectable = value;
				
				this.OnPropertyChanged(new CommandPropertyChangedEventArgs("Selectable", oldValue, m_Owner));
			}
		}
		/// <summary>
		/// Gets or sets whether the command is visible.
		/// </summary>
		[DefaultValue(true)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets a value indicationg whether the command will be visible.")]
		public bool Visible
		{
			get
			{
				return m_bVisible;
			}
			set
			{
				if (this.m_bVisible == value)
					return;

				bool cancel = this.OnPropertyChanging(new CommandPropertyChangingEventArgs("Visible", value, m_Owner));
				if (cancel)
					return;

				bool oldValue = this.m_bVisible;

				this.m_bVisible = value;

				this.OnPropertyChanged(new CommandPropertyChangedEventArgs("Visible", oldValue, m_Owner));
			}
		}
		/// <summary>
		/// Gets or sets the menu options for the children commands of this command props
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Nevron.CommandProperties")]
		[Description("Gets or sets the menu options used to specify the command's child menu appearance.")]
		public NMenuOptions MenuOptions
		{
			get
			{
				return m_MenuOptions;
			}
			set
			{
				// Null is rejected because Copy and serialization call into the options object
				// without a null check; setting it raises no change events.
				if (value == null)
					throw new ArgumentException("You may not set null as MenuOptions.");

				this.m_MenuOptions = value;
			}
		}
		/// <summary>
		/// Determines whether to serialize the menu options
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeMenuOptions()
		{
			return NUISystem.ShouldSerializeObject(this.m_MenuOptions);
		}

		/// <summary>
		/// Gets or sets the type of the menu window that will be opened when the command is clicked or hovered.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public Type MenuWindowType
		{
			get
			{
				return this.m_MenuWindowType;
			}
			set
			{
                // Set directly, with no change events.
                this.m_MenuWindowType = value;
			}
		}
		/// <summary>
		/// Gets or sets the image info object used to draw command image
		/// </summary>
		[Category("Nevron.CommandProperties")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets or sets the image info used to draw command image.")]
		public NDrawImageInfo ImageInfo
		{
			get
			{
				return this.m_ImageInfo;
			}
		}
		/// <summary>
		/// Determines whether to serialize the ImageInfo object
		/// </summary>
		private bool ShouldSerializeImageInfo()
		{
			return NUISystem.ShouldSerializeObject(this.m_ImageInfo);
		}
		#endregion
	}
}
