/*
 * Holds a palette's color scheme, theme flag, blend style and color table, and derives its default
 * colors from the scheme. Init is the hub: it reads the current OS theme name, marks the table as
 * default or custom, and dispatches to a per-scheme virtual hook that derived palettes fill in.
 * Color setters store a custom color, switch the scheme to Custom and call OnPropertyChanged,
 * which re-runs Init and then raises PropertyChanged followed by PaletteChanged. Copy pulls state
 * from another palette limited by the PaletteInheritance flags, and a counter in m_SuspendEvents
 * mutes both events. The palette is also edited through a modal dialog on a copy, and saved or
 * loaded as XML via XmlSerializer using the runtime type.
 */
#region Using directives

using System;
using System.ComponentModel;
using System.Xml.Serialization;
using System.Drawing;
using System.Drawing.Design;
using System.IO;
using System.Windows.Forms;

using Nevron.Utility;
using Nevron.UI;

#endregion

namespace Nevron.UI.WinForm.Controls
{
	[Serializable]
	[Editor(typeof(NPaletteUITypeEditor), typeof(UITypeEditor))]
	public abstract partial class NPalette : INPropertyPageProvider, INUpdateable, System.ICloneable, System.IDisposable
	{
		#region Constructor

		/// <summary>
		/// Order matters: the scheme and the color table must exist before Init, because Init
		/// switches on m_Scheme and calls SetDefault on m_ColorTable. DefaultScheme is virtual, so
		/// a derived override already decides the starting scheme here. The event list is created
		/// after Init; the base Init raises no events.
		/// </summary>
		public NPalette()
		{
			m_Scheme = DefaultScheme;
			m_UseThemes = true;

			m_AutoInitFromTheme = false;
			m_SuspendEvents = 0;

			m_PaletteInheritance = PaletteInheritance.All;

			m_ColorTable = new NColorTable();

			Init();

			m_EventList = new System.ComponentModel.EventHandlerList();
		}

		/// <summary>
		/// Passes false so the finalizer only marks the object disposed and does not touch the
		/// managed event list.
		/// </summary>
		~NPalette()
		{
			this.Dispose(false);
		}

		#endregion

		#region System.IDisposable Members

		public void Dispose()
		{
			Dispose(true);
			System.GC.SuppressFinalize(this);
		}

		/// <summary>
		/// The m_Disposed guard makes repeated calls a no-op; the event list is disposed only on an
		/// explicit Dispose, not from the finalizer.
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			if(m_Disposed)
				return;

			if(disposing)
			{
				if(m_EventList != null)
				{
					m_EventList.Dispose();
				}
			}

			m_Disposed = true;
		}

		#endregion

		#region Property Page

		[System.ComponentModel.Browsable(false)]
		public NPropertyPage PropertyPage
		{
			get
			{
				// Each read builds a new editor page bound to this palette, so edits on it act on
				// this instance directly.
				return new NUIPaletteEditor(this);
			}
		}

		#endregion

		#region INUpdateable Members

		/// <summary>
		/// Any non-palette argument, null included, throws ArgumentException; otherwise Copy
		/// applies, so this palette's PaletteInheritance decides what is taken, and None takes
		/// nothing.
		/// </summary>
		public void UpdateFrom(object from)
		{
			if(!(from is NPalette))
				throw new ArgumentException("The object to update NPalette from should be also a NPalette.");

			NPalette palette = (NPalette)from;
			Copy(palette);
		}

		#endregion

		#region System.ICloneable Members

		/// <summary>
		/// The copy is always an NUIPalette whatever the runtime type of this palette. Event
		/// handlers, m_ChangedInEditor and the suspend count are not carried over, and Init
		/// re-derives theme state and scheme colors on the new instance.
		/// </summary>
		public object Clone()
		{
			NPalette palette = new NUIPalette();
			palette.m_ColorTable.Copy(this.m_ColorTable);
			palette.m_PaletteInheritance = this.m_PaletteInheritance;
			palette.m_UseThemes = this.m_UseThemes;
			palette.m_Scheme = this.m_Scheme;
			palette.m_BlendStyle = this.m_BlendStyle;
			palette.Init();

			return palette;
		}

		#endregion

		#region System.Object Overrides

		/// <summary>
		/// Compares the theme flag, the raw blend style field, the scheme and the color table;
		/// PaletteInheritance is not compared. Because m_BlendStyle is compared unresolved,
		/// BlendStyle.Default and the explicit style it resolves to count as different.
		/// </summary>
		public override bool Equals(object obj)
		{
			if(!(obj is NPalette))
				return false;

			NPalette palette = obj as NPalette;

			if(m_UseThemes != palette.m_UseThemes)
				return false;

			if(m_BlendStyle != palette.m_BlendStyle)
				return false;

			if(m_Scheme != palette.m_Scheme)
				return false;

			if(!this.m_ColorTable.Equals(palette.m_ColorTable))
				return false;

			return true;
		}

		public override int GetHashCode()
		{
			return base.GetHashCode ();
		}

		#endregion

		#region Custom Colors

		/// <summary>
		/// SetDefault(false) and the Custom scheme must both be set before Init, so Init returns
		/// early at the Custom case instead of overwriting the copied colors. Only PaletteChanged
		/// fires, with the ColorTable flag; PropertyChanged does not.
		/// </summary>
		public void SetColorTable(NColorTable table)
		{
			m_ColorTable.Copy(table);
			m_ColorTable.SetDefault(false);

			m_Scheme = ColorScheme.Custom;

			Init();
			OnPaletteChanged(new PaletteChangeEventArgs(PaletteChange.ColorTable));
		}

		#endregion

		#region Copy

		/// <summary>
		/// A null source or PaletteInheritance.None returns without change and without an event. In
		/// the All branch the source table is copied only when the source is Custom; for any other
		/// scheme Init rebuilds the colors from the scheme itself. In the partial branch each
		/// matched flag copies its part and adds its bit to the change: with ColorTable|UseThemes,
		/// the scheme, table and theme flag are taken, blend style is kept, and the event reports
		/// ColorTable|UseThemes. The ColorTable flag also copies the scheme, so Init will not
		/// replace the copied table with scheme defaults unless that scheme is non-Custom.
		/// </summary>
		public virtual void Copy(NPalette palette)
		{
			if(palette == null)
				return;

			if(m_PaletteInheritance == PaletteInheritance.None)
				return;

			if( m_PaletteInheritance == PaletteInheritance.All )
			{
				m_Scheme = palette.m_Scheme;
				m_UseThemes = palette.m_UseThemes;
				this.m_BlendStyle = palette.m_BlendStyle;

				if(palette.m_Scheme == ColorScheme.Custom)
					m_ColorTable.Copy(palette.m_ColorTable);

				Init();
				OnPaletteChanged(new PaletteChangeEventArgs(PaletteChange.All));
			}
			else
			{
				PaletteChange change = PaletteChange.None;

				if((m_PaletteInheritance & PaletteInheritance.ColorTable) == PaletteInheritance.ColorTable)
				{
					m_Scheme = palette.m_Scheme;
					m_ColorTable.Copy(palette.m_ColorTable);
					change |= PaletteChange.ColorTable;
				}

				if((m_PaletteInheritance & PaletteInheritance.BlendStyle) == PaletteInheritance.BlendStyle)
				{
					this.m_BlendStyle = palette.m_BlendStyle;
					change |= PaletteChange.BlendStyle;
				}

				if((m_PaletteInheritance & PaletteInheritance.UseThemes) == PaletteInheritance.UseThemes)
				{
					m_UseThemes = palette.m_UseThemes;
					change |= PaletteChange.UseThemes;
				}

				Init();
				OnPaletteChanged(new PaletteChangeEventArgs(change));
			}
		}

		#endregion

		#region Shown in Dialog

		/// <summary>
		/// Edits run on a copy so a cancelled dialog leaves this palette untouched; the copy is
		/// built through its own constructor, so its inheritance is All and Copy takes every part.
		/// </summary>
		public System.Windows.Forms.DialogResult ShowEditor()
		{
			NPalette clone = new NUIPalette();
			clone.Copy(this);

			// Get an instance of the palette editor page
			NUIPaletteEditor uied = new NUIPaletteEditor(clone);
			uied.Dock = DockStyle.Fill;

			// Create Form
			PropertyPageForm host = new PropertyPageForm(uied);
			DialogResult result = host.ShowDialog();

			// The result is applied only on OK and only when the copy actually differs by Equals.
			// Inheritance is forced to All for that one Copy so the edited palette is taken in
			// full, then the caller's setting is restored.
			if(result == System.Windows.Forms.DialogResult.OK && !this.Equals(clone))
			{
				//Copy the updated clone to the original palette
				PaletteInheritance temp = m_PaletteInheritance;
				m_PaletteInheritance = PaletteInheritance.All;
				Copy(clone);
				m_PaletteInheritance = temp;

				m_ChangedInEditor = true;
			}

			host.Dispose();
			return result;
		}

		#endregion

		#region .ToString

		/// <summary>
		/// Shows the scheme name, for example in a property grid.
		/// </summary>
		public override string ToString()
		{
			return m_Scheme.ToString();
		}

		#endregion

		#region Events

		/// <summary>
		/// Handlers live in the shared EventHandlerList keyed by the static objects, not in
		/// per-event delegate fields.
		/// </summary>
		[Description("Notify for a global palette change. That is for example when a palette is loaded or initialized from another one.")]
		public event PaletteChangeEventHandler PaletteChanged
		{
			add
			{
				m_EventList.AddHandler(EventPaletteChanged, value);
			}
			remove
			{
				m_EventList.RemoveHandler(EventPaletteChanged, value);
			}
		}

		[Description("Notifies for a single property change.")]
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged
		{
			add
			{
				m_EventList.AddHandler(EventPropertyChanged, value);
			}
			remove
			{
				m_EventList.RemoveHandler(EventPropertyChanged, value);
			}
		}

		#endregion

		#region OnPaletteChanged

		/// <summary>
		/// Called to notify the palette that is was changed.
		/// </summary>
		protected internal virtual void OnPaletteChanged(PaletteChangeEventArgs e)
		{
			// While the suspend counter is nonzero the notification is dropped, not queued, so
			// nothing is replayed when events resume.
			if(m_SuspendEvents != 0)
				return;

			PaletteChangeEventHandler handler = (PaletteChangeEventHandler)m_EventList[EventPaletteChanged];

			if(handler != null)
				handler(this, e);
		}

		#endregion

		#region OnPropertyChanged

		/// <summary>
		/// Called to notify that a property of the palette was changed.
		/// </summary>
		protected internal virtual void OnPropertyChanged(System.ComponentModel.PropertyChangedEventArgs e)
		{
			// Init runs before the suspend check, so colors stay current even while events are
			// muted. Listeners then get PropertyChanged first and PaletteChanged with the All flag
			// second.
			Init();

			if(m_SuspendEvents != 0)
				return;

			System.ComponentModel.PropertyChangedEventHandler handler = (System.ComponentModel.PropertyChangedEventHandler)m_EventList[EventPropertyChanged];

			if(handler != null)
				handler(this, e);

			OnPaletteChanged(new PaletteChangeEventArgs(PaletteChange.All));
		}

		#endregion

		#region Serialization

		/// <summary>
		/// A cancelled dialog returns without writing; otherwise SaveToFile does the work.
		/// </summary>
		public void Save()
		{
			SaveFileDialog dlg = new SaveFileDialog();
			dlg.AddExtension = true;
			dlg.DefaultExt = "xml";
			dlg.RestoreDirectory = true;
			dlg.Filter = "XML Files (*.xml)|*.xml";
			dlg.Title = "Choose File:";
			dlg.ValidateNames = true;

			DialogResult dr = dlg.ShowDialog();

			if(dr != DialogResult.OK)
				return;

			SaveToFile(dlg.FileName);
		}


		/// <summary>
		/// FromFile is given the runtime type so a derived palette deserializes as itself. A failed
		/// load returns null, and Copy ignores null, so this palette stays unchanged and no error
		/// is shown.
		/// </summary>
		public void Load()
		{
			OpenFileDialog od = new OpenFileDialog();
			od.Filter = "XML Files (*.xml)|*.xml";
			od.Title = "Choose File:";
			od.Multiselect = false;
			od.RestoreDirectory = true;
			od.ValidateNames = true;
			DialogResult dr = od.ShowDialog();
			string xf = od.FileName;
			od.Dispose();

			if(dr != DialogResult.OK)
				return;

			NPalette pal = FromFile(xf, this.GetType());

			Copy(pal);
		}

		/// <summary>
		/// The case-insensitive extension check sits outside the try, so a wrong extension throws
		/// ArgumentException to the caller, while any serialization or file error is reported in a
		/// message box instead of thrown.
		/// </summary>
		public virtual void SaveToFile(string filePath)
		{
			if(!filePath.EndsWith(".xml", StringComparison.OrdinalIgnoreCase))
				throw new ArgumentException("You may serialize a NPalette object to a XML files only");

			try
			{
				Type type = GetType();

				System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(type);

				TextWriter writer = new StreamWriter(filePath);
				serializer.Serialize(writer, this);
				writer.Close();
			}

			catch(Exception e)
			{
				MessageBox.Show("The following exception occured while trying to serialize NPalette:\n" + e.Message);
			}
		}

		/// <summary>
		/// Any failure, including a file whose content is not a palette and makes the as-cast null,
		/// ends in the catch and returns null. After loading, SetDefault marks the table as custom
		/// only for the Custom scheme and Init rebuilds the scheme colors and theme state, which
		/// are not taken from the file.
		/// </summary>
		public static NPalette FromFile(string filePath, System.Type type)
		{
			try
			{
				System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(type);

				TextReader reder =  new StreamReader(filePath, System.Text.Encoding.Default);
				NPalette palette = serializer.Deserialize(reder) as NPalette;
				reder.Close();

				palette.m_ColorTable.SetDefault(palette.m_Scheme == ColorScheme.Custom ? false : true);
				palette.Init();

				return palette;
			}
			catch
			{
				return null;
			}
		}

		#endregion

		#region ShouldSerialize

		/// <summary>
		/// Returns true if the properties of the palette should be serialized.
		/// </summary>
		public virtual bool ShouldSerialize()
		{
			// Answers true when any of scheme, resolved blend style or theme flag differs from its
			// default. BlendStyle resolves Default to DefaultBlendStyle, so an unset style never
			// triggers serialization.
			if(m_Scheme != DefaultScheme)
				return true;

			if(this.BlendStyle != DefaultBlendStyle)
				return true;

			if(m_UseThemes != true)
				return true;

			return false;
		}

		#endregion

		#region Defaults

		public virtual ColorScheme DefaultScheme
		{
			get
			{
				return ColorScheme.Office2007Blue;
			}
		}

		/// <summary>
		/// Depends on the current scheme: the two scheme values listed map to their own blend
		/// styles and every other scheme falls back to Gradient.
		/// </summary>
		public virtual BlendStyle DefaultBlendStyle
		{
			get
			{
				switch(m_Scheme)
				{
					case ColorScheme.Office2007Aqua:
						return BlendStyle.Aqua;
					case ColorScheme.Office2007Blue:
						return BlendStyle.Office2007;
					default:
						return BlendStyle.Gradient;
				}
			}
		}

		#endregion

		#region Reset

		/// <summary>
		/// Raises no PaletteChanged or PropertyChanged, so listeners are not told of the reset.
		/// DefaultBlendStyle is read after m_Scheme is restored, so it reflects the default scheme.
		/// </summary>
		public void Reset()
		{
			m_Scheme = this.DefaultScheme;
			m_UseThemes = true;

			m_BlendStyle = DefaultBlendStyle;

			this.Init();
		}

		#endregion

		#region Init

		/// <summary>
		/// Initializes the theme state and the colors of the current scheme.
		/// </summary>
		protected internal virtual void Init()
		{
			// The theme counts as loaded only if the current theme name is non-empty and does not
			// begin with the given prefix; the name is lowercased so the prefix test ignores case.
			string theme = NUser32.GetCurrentTheme().ToLower();
			m_ThemeLoaded = theme.Length > 0 && !theme.StartsWith("windowblinds");

			// Themes apply only when one is loaded and the palette allows them; both the
			// IsXPThemeEnabled and IsWindowsClassicThemeEnabled properties read this result.
			m_ThemeEnabled = m_ThemeLoaded && m_UseThemes;

			// Passes true for every scheme but Custom, and false for Custom.
			m_ColorTable.SetDefault(m_Scheme == ColorScheme.Custom ? false : true);

			switch(m_Scheme)
			{
				// Returning here keeps a custom table from being overwritten by any scheme
				// defaults.
				case ColorScheme.Custom:
					return;

				case ColorScheme.Longhorn:
					InitLonghorn();
					break;
				case ColorScheme.Energy:
					InitEnergy();
					break;
				case ColorScheme.Lilac:
					InitLilac();
					break;
				case ColorScheme.Blue:
					InitBlue();
					break;
				case ColorScheme.Gold:
					InitGold();
					break;
				case ColorScheme.Popcorn:
					InitPopcorn();
					break;
				case ColorScheme.Arctic:
					InitArctic();
					break;
				case ColorScheme.Fancy:
					InitFancy();
					break;
				case ColorScheme.GrayScale:
					InitGrayScale();
					break;
				case ColorScheme.GrayAndCitrus:
					InitGrayAndCitrus();
					break;
				case ColorScheme.Exotic:
					InitExotic();
					break;

				case ColorScheme.Ocean:
					InitOcean();
					break;
				case ColorScheme.Rosemary:
					InitRosemary();
					break;
				case ColorScheme.Desert:
					InitDesert();
					break;
				case ColorScheme.Lake:
					InitLake();
					break;
				case ColorScheme.Wood:
					InitWood();
					break;
				case ColorScheme.Carrotine:
					InitCarrotine();
					break;
				case ColorScheme.Gnome:
					InitGnome();
					break;
				case ColorScheme.Strawberry:
					InitStrawberry();
					break;
				case ColorScheme.Corporate:
					InitCorporate();
					break;
				case ColorScheme.Sunset:
					InitSunset();
					break;
				case ColorScheme.Office2007Blue:
					InitOffice2007Blue();
					break;
				case ColorScheme.Office2007Aqua:
					InitOffice2007Aqua();
					break;
				case ColorScheme.NevronDefault:
					this.InitNevronDefault();
					break;
				case ColorScheme.WindowsDefault:
					this.InitXP();
					break;
				case ColorScheme.Standard:
					this.InitStandard();
					break;
				case ColorScheme.LunaBlue:
					this.InitLunaBlue();
					break;
				case ColorScheme.LunaOlive:
					this.InitLunaOlive();
					break;
				case ColorScheme.LunaSilver:
					this.InitLunaSilver();
					break;
				// Schemes without their own case take their defaults from system colors. The menu
				// color is computed first because the window color is then copied from it.
				default:
					// Initialize the colors that depend on other colors
					m_ColorTable.m_Menu.DefaultColor = NColorHelper.CalculateColor(SystemColors.Window, SystemColors.Control, 180);
					m_ColorTable.m_MenuText.DefaultColor = SystemColors.ControlText;
					m_ColorTable.m_ControlText.DefaultColor = SystemColors.ControlText;
					m_ColorTable.m_ControlBorder.DefaultColor = SystemColors.ControlDarkDark;
					m_ColorTable.m_Window.DefaultColor = m_ColorTable.m_Menu.DefaultColor;
					m_ColorTable.m_WindowText.DefaultColor = SystemColors.WindowText;
					break;
			}
		}

		/// <summary>
		/// Empty in the base class; derived palettes override these hooks to fill the color table
		/// for each scheme, and Init chooses which one runs.
		/// </summary>
		protected virtual void InitLunaBlue()
		{
		}
		protected virtual void InitLunaOlive()
		{
		}
		protected virtual void InitLunaSilver()
		{
		}
		protected virtual void InitStandard()
		{
		}
		protected virtual void InitXP()
		{
		}
		protected virtual void InitLonghorn()
		{
		}
		protected virtual void InitEnergy()
		{
		}
		protected virtual void InitLilac()
		{
		}
		protected virtual void InitBlue()
		{
		}
		protected virtual void InitGold()
		{
		}
		protected virtual void InitPopcorn()
		{
		}
		protected virtual void InitArctic()
		{
		}
		protected virtual void InitFancy()
		{
		}
		protected virtual void InitGrayScale()
		{
		}
		protected virtual void InitGrayAndCitrus()
		{
		}
		protected virtual void InitExotic()
		{
		}
		protected virtual void InitOcean()
		{
		}
		protected virtual void InitRosemary()
		{
		}
		protected virtual void InitDesert()
		{
		}
		protected virtual void InitLake()
		{
		}
		protected virtual void InitWood()
		{
		}
		protected virtual void InitCarrotine()
		{
		}
		protected virtual void InitGnome()
		{
		}
		protected virtual void InitStrawberry()
		{
		}
		protected virtual void InitCorporate()
		{
		}
		protected virtual void InitNevronDefault()
		{
		}
		protected virtual void InitSunset()
		{
		}
		protected virtual void InitOffice2007()
		{
		}
		protected virtual void InitOffice2007Blue()
		{
		}
		protected virtual void InitOffice2007Aqua()
		{
		}
		#endregion

		#region Public Properties

		#region ColorTable
		
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public NColorTable ColorTable
		{
			get
			{
				return m_ColorTable;
			}
			// Replaces the table reference directly, with no Init and no event.
			set
			{
				m_ColorTable = value;
			}
		}

		[NObfuscatorVisible(false)]
		private bool ShouldSerializeColorTable()
		{
			// The table is serialized only when the scheme is Custom; for other schemes Init can
			// rebuild it.
			return (m_Scheme == ColorScheme.Custom);
		}

		#endregion

		#region Themes
		
		/// <summary>
		/// This and IsXPThemeEnabled are both false unless the scheme is WindowsDefault, and then
		/// exactly one is true, chosen by the theme state from the last Init.
		/// </summary>
		public bool IsWindowsClassicThemeEnabled
		{
			get
			{
				return ( (m_Scheme == ColorScheme.WindowsDefault) &&
					!m_ThemeEnabled );
			}
		}

		public bool IsXPThemeEnabled
		{
			get
			{
				return ( (m_Scheme == ColorScheme.WindowsDefault) &&
					m_ThemeEnabled );
			}
		}

		#endregion
		
		#region SuspendEvents
		
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[XmlIgnore]
		public bool SuspendEvents
		{
			get
			{
				// The getter returns true when the counter is zero. The setter counts rather than
				// stores: true adds one and false subtracts one, so calls nest. For example,
				// setting true twice and false once leaves the count at 1, and events stay muted.
				return (m_SuspendEvents == 0);
			}
			set
			{
				m_SuspendEvents += value ? 1 : -1;
			}
		}

		#endregion

		#region BlendStyle
		
		[Browsable(false)]
		public Nevron.UI.BlendStyle BlendStyle
		{
			get
			{
				// An unset style resolves through DefaultBlendStyle, so the value returned follows
				// the current scheme.
				if(m_BlendStyle == BlendStyle.Default)
					return DefaultBlendStyle;

				return m_BlendStyle;
			}
			set
			{
				if(m_BlendStyle == value)
					return;

				// The early return compares the raw field, so setting the resolved value over
				// Default still counts as a change. OnPropertyChanged runs Init again after this
				// explicit call.
				m_BlendStyle = value;
				this.Init();
				OnPropertyChanged(new System.ComponentModel.PropertyChangedEventArgs("BlendStyle"));
			}
		}

		private bool ShouldSerializeBlendStyle()
		{
			return (this.BlendStyle != this.DefaultBlendStyle);
		}

		#endregion

		#region Control

		/// <summary>
		/// Each color property follows one pattern: its getter reads the effective color of one
		/// table entry; its setter returns early when the value is already equal, otherwise stores
		/// it as that entry's custom color, sets m_AutoInitFromTheme, switches the scheme to Custom
		/// and notifies through OnPropertyChanged.
		/// </summary>
		[XmlIgnore]
		[Description("Gets or sets the control background color.")]
		public System.Drawing.Color Control
		{
			get
			{
				return m_ColorTable.m_Control.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_Control.Color, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_Control.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("Control"));
			}
		}
		/// <summary>
		/// Each ShouldSerialize method for a color defers to ShouldSerializeColor on its own table
		/// entry.
		/// </summary>
		private bool ShouldSerializeControl()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_Control);
		}

		#endregion

		#region ControlLight

		[XmlIgnore]
		[Description("Gets or sets the begin color of the background gradient")]
		public System.Drawing.Color ControlLight
		{
			get
			{
				return m_ColorTable.m_ControlLight.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_ControlLight.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_ControlLight.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("ControlLight"));
			}
		}
		private bool ShouldSerializeControlLight()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_ControlLight);
		}

		#endregion

		#region ControlDark

		[XmlIgnore]
		[Description("Gets or sets the end color of the background gradient")]
		public System.Drawing.Color ControlDark
		{
			get
			{
				return m_ColorTable.m_ControlDark.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_ControlDark.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_ControlDark.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("ControlDark"));
			}
		}
		private bool ShouldSerializeControlDark()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_ControlDark);
		}

		#endregion

		#region Highlight

		[XmlIgnore]
		[Description("Gets or sets the highlight color.")]
		public System.Drawing.Color Highlight
		{
			get
			{
				return m_ColorTable.m_Highlight.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_Highlight.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_Highlight.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("Highlight"));
			}
		}
		private bool ShouldSerializeHighlight()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_Highlight);
		}

		#endregion

		#region HighlightLight

		[XmlIgnore]
		[Description("Gets or sets the end color of the hover(select) gradient.")]
		public System.Drawing.Color HighlightLight
		{
			get
			{
				return m_ColorTable.m_HighlightLight.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_HighlightLight.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_HighlightLight.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("HighlightLight"));
			}
		}
		private bool ShouldSerializeHighlightLight()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_HighlightLight);
		}

		#endregion

		#region HighlightDark

		/// <summary>
		/// Backed by the m_HighlightLT table entry rather than an entry with a matching name.
		/// </summary>
		[XmlIgnore]
		[Description("Gets or sets the end color of the hover(select) gradient.")]
		public System.Drawing.Color HighlightDark
		{
			get
			{
				return m_ColorTable.m_HighlightLT.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_HighlightLT.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_HighlightLT.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("HighlightDark"));
			}
		}
		private bool ShouldSerializeHighlightDark()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_HighlightLT);
		}

		#endregion

		#region PressedLight

		[XmlIgnore]
		[Description("Gets or sets the begin color of the push gradient.")]
		public System.Drawing.Color PressedLight
		{
			get
			{
				return m_ColorTable.m_Pressed.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_Pressed.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_Pressed.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("PressedLight"));
			}
		}

		private bool ShouldSerializePressedLight()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_Pressed);
		}

		#endregion

		#region PressedDark

		[XmlIgnore]
		[Description("Gets or sets the end color of the push gradient.")]
		public System.Drawing.Color PressedDark
		{
			get
			{
				return m_ColorTable.m_PressedDark.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_PressedDark.Color, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_PressedDark.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("PressedDark"));
			}
		}

		private bool ShouldSerializePressedDark()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_PressedDark);
		}


		#endregion

		#region CheckedLight

		[XmlIgnore]
		[Description("Gets or sets the begin color of the check gradient.")]
		public System.Drawing.Color CheckedLight
		{
			get
			{
				return m_ColorTable.m_Checked.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_Checked.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_Checked.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("CheckedLight"));
			}
		}
		private bool ShouldSerializeCheckedLight()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_Checked);
		}

		#endregion

		#region CheckedDark

		[XmlIgnore]
		[Description("Gets or sets the end color of the check gradient.")]
		public System.Drawing.Color CheckedDark
		{
			get
			{
				return m_ColorTable.m_CheckedDark.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_CheckedDark.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_CheckedDark.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("CheckedDark"));
			}
		}

		private bool ShouldSerializeCheckedDark()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_CheckedDark);
		}

		#endregion

		#region Menu

		[XmlIgnore]
		[Description("Gets or sets the menu background color.")]
		public System.Drawing.Color Menu
		{
			get
			{
				return m_ColorTable.m_Menu.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_Menu.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_Menu.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("Menu"));
			}
		}
		private bool ShouldSerializeMenu()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_Menu);
		}

		#endregion

		#region MenuText

		[Description("Gets or sets the menu text color.")]
		[XmlIgnore]
		public System.Drawing.Color MenuText
		{
			get
			{
				return m_ColorTable.m_MenuText.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_MenuText.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_MenuText.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("MenuText"));
			}
		}

		private bool ShouldSerializeMenuText()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_MenuText);
		}

		#endregion

		#region ControlText

		[XmlIgnore]
		[Description("Gets or sets the default text color.")]
		public System.Drawing.Color ControlText
		{
			get
			{
				return m_ColorTable.m_ControlText.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_ControlText.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_ControlText.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("ControlText"));
			}
		}
		private bool ShouldSerializeControlText()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_ControlText);
		}

		#endregion

		#region HighlightText

		[XmlIgnore]
		[Description("Gets or sets the selected text color.")]
		public System.Drawing.Color HighlightText
		{
			get
			{
				return m_ColorTable.m_HighlightText.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_HighlightText.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_HighlightText.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("HighlightText"));
			}
		}
		private bool ShouldSerializeHighlightText()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_HighlightText);
		}

		#endregion

		#region Caption

		[XmlIgnore]
		[Description("Gets or sets the caption color.")]
		public System.Drawing.Color Caption
		{
			get
			{
				return m_ColorTable.m_Caption.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_Caption.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_Caption.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("Caption"));
			}
		}
		private bool ShouldSerializeCaption()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_Caption);
		}

		#endregion

		#region CaptionText

		[XmlIgnore]
		[Description("Gets or sets the caption text color.")]
		public System.Drawing.Color CaptionText
		{
			get
			{
				return m_ColorTable.m_CaptionText.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_CaptionText.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_CaptionText.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("CaptionText"));
			}
		}
		private bool ShouldSerializeCaptionText()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_CaptionText);
		}

		#endregion

		#region Border

		[Description("Gets or sets the border color.")]
		[XmlIgnore]
		public System.Drawing.Color Border
		{
			get
			{
				return m_ColorTable.m_Border.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_Border.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_Border.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("Border"));
			}
		}

		private bool ShouldSerializeBorder()
		{
			return ShouldSerializeColor(m_ColorTable.m_Border);
		}

		#endregion

		#region ControlBorder

		[XmlIgnore]
		[Description("Gets or sets the control border color.")]
		public System.Drawing.Color ControlBorder
		{
			get
			{
				return m_ColorTable.m_ControlBorder.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_ControlBorder.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_ControlBorder.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("ControlBorder"));
			}
		}
		private bool ShouldSerializeControlBorder()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_ControlBorder);
		}

		#endregion

		#region SelectedBorder

		[Description("Gets or sets the selected border color.")]
		[XmlIgnore]
		public System.Drawing.Color SelectedBorder
		{
			get
			{
				return m_ColorTable.m_SelectedBorder.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_SelectedBorder.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_SelectedBorder.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("SelectedBorder"));
			}
		}

		private bool ShouldSerializeSelectedBorder()
		{
			return ShouldSerializeColor(m_ColorTable.m_SelectedBorder);
		}

		#endregion

		#region Window

		[XmlIgnore]
		[Description("Gets or sets the background color of a window.")]
		public System.Drawing.Color Window
		{
			get
			{
				return m_ColorTable.m_Window.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_Window.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_Window.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("Window"));
			}
		}
		private bool ShouldSerializeWindow()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_Window);
		}

		#endregion
	
		#region WindowText

		[XmlIgnore]
		[Description("Gets or sets the foreground color of a window.")]
		public System.Drawing.Color WindowText
		{
			get
			{
				return m_ColorTable.m_WindowText.Color;
			}
			set
			{
				if(NColorHelper.AreEqual(m_ColorTable.m_WindowText.CustomColor, value, false))
					return;

				m_AutoInitFromTheme = true;
				m_ColorTable.m_WindowText.CustomColor = value;
				m_Scheme = ColorScheme.Custom;
				OnPropertyChanged(new PropertyChangedEventArgs("WindowText"));
			}
		}

		private bool ShouldSerializeWindowText()
		{
			return this.ShouldSerializeColor(m_ColorTable.m_WindowText);
		}

		#endregion

		#region Scheme

		[NRunTimeBrowsable(true)]
		[Description("Gets or sets the current predefined color scheme for the Palette.")]
		public ColorScheme Scheme
		{
			get 
			{ 
				return m_Scheme; 
			}
			set 
			{
				if(m_Scheme == value)
					return;

				// m_AutoInitFromTheme becomes true for any scheme other than the default and false
				// when returning to it. No explicit Init call is needed here, because
				// OnPropertyChanged runs Init, which applies the new scheme's colors.
				m_AutoInitFromTheme = value != DefaultScheme;

				m_Scheme = value;

				OnPropertyChanged(new PropertyChangedEventArgs("Scheme"));
			}
		}
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeScheme()
		{
			return m_Scheme != DefaultScheme;
		}

		#endregion

		#region Other

		[Description("Gets or sets a value whether to apply themes(if enabled) when the color scheme is set to WindowsDefault.")]
		[DefaultValue(true)]
		[NRunTimeBrowsable(true)]
		public bool UseThemes
		{
			get
			{
				return m_UseThemes;
			}
			set
			{
				if(value == m_UseThemes)
					return;

				// m_AutoInitFromTheme is set true when themes are turned off and false when they
				// are turned on.
				m_AutoInitFromTheme = !value;

				m_UseThemes = value;
				// Init refreshes m_ThemeEnabled before listeners are notified; OnPropertyChanged
				// then calls Init a second time.
				Init();
				OnPropertyChanged(new PropertyChangedEventArgs("UseThemes"));
			}
		}

		#endregion

		/// <summary>
		/// Reflects the state computed by the last Init, not a live check of the OS theme.
		/// </summary>
		[Browsable(false)]
		public bool ThemeEnabled
		{
			get
			{
				return m_ThemeEnabled;
			}
		}

		#endregion

		#region Internal Methods

		/// <summary>
		/// A color counts as customized when its custom value is anything other than Color.Empty.
		/// </summary>
		internal bool ShouldSerializeColor(NColorInfo info)
		{
			return info.CustomColor != Color.Empty;
		}

		#endregion

		#region PaletteInheritance

		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public PaletteInheritance PaletteInheritance
		{
			get
			{
				return m_PaletteInheritance;
			}
			// Stores the flags only; no Init or event follows, and they affect only later Copy
			// calls.
			set
			{
				m_PaletteInheritance = value;
			}
		}
		#endregion

		#region Fields

		/// <summary>
		/// Selects which Init hook fills the table; Custom means the table itself holds the colors.
		/// </summary>
		internal ColorScheme m_Scheme;

		internal bool m_UseThemes;

		internal BlendStyle m_BlendStyle;

		/// <summary>
		/// Set by ShowEditor when an edited copy was accepted and applied.
		/// </summary>
		internal bool m_ChangedInEditor;

		/// <summary>
		/// Nesting counter for muted events; zero means events fire.
		/// </summary>
		[NonSerialized()]
		internal int m_SuspendEvents;
		[NonSerialized()]
		internal bool m_ThemeLoaded;

		protected internal NColorTable m_ColorTable;

		/// <summary>
		/// Themes both loaded and allowed, as computed by Init.
		/// </summary>
		internal bool m_ThemeEnabled;
		internal bool m_bDisableColorChange;
		internal PaletteInheritance m_PaletteInheritance;

		[NonSerialized()]
		internal bool m_Disposed;

		/// <summary>
		/// Set by the color, Scheme and UseThemes setters.
		/// </summary>
		[NonSerialized()]
		internal bool m_AutoInitFromTheme;

		[NonSerialized()]
		internal System.ComponentModel.EventHandlerList m_EventList;

		/// <summary>
		/// Static keys that identify each event's handlers inside m_EventList.
		/// </summary>
		[NonSerialized()]
		static object EventPaletteChanged = new object();
		[NonSerialized()]
		static object EventPropertyChanged = new object();
		#endregion

	}
}
