/*
 * Keeps process-wide UI state in static members: the global palette, frame appearance, menu
 * options, registered components, frame controls and a window tracker, all set up by the static
 * constructor. A palette change, a color, menu or window preference change, or a newly assigned
 * Palette pushes the palette to every registered palette provider, every tracked window and its
 * owned forms, then raises GlobalPaletteChange. A frame appearance change calls UpdateFrame on
 * each registered frame control. On application exit every registered component is disposed, and
 * license checks warn at most once per edition.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Collections;
using System.Diagnostics;
using System.Reflection;
using Microsoft.Win32;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Manages the global palette, the frame appearance and the registered components of the UI controls.
	/// </summary>
	public sealed class NUIManager
	{
		#region Static Constructor
		// Static constructor
		static NUIManager()
		{
			// These handlers stay subscribed for the life of the process except Idle, which
			// OnApplicationIdle removes after its first run.
			Application.ApplicationExit			+= new EventHandler		(OnApplicationExit);
			Application.Idle					+= new EventHandler		(OnApplicationIdle);
			SystemEvents.UserPreferenceChanged	+= new UserPreferenceChangedEventHandler(OnUserPreferencesChanged);

			// Initialize the NUIManager m_Palette
			m_Palette = new NUIPalette();
			// This subscription is what makes a later edit of the default palette repaint all
			// registered components and windows.
			m_Palette.PaletteChanged += new PaletteChangeEventHandler(OnPaletteChanged);

			// Call the ctor of NGlobalMenuOptions
			m_MenuOptions		= new NGlobalMenuOptions();
			m_Components		= new ArrayList();
			m_MdiMenuTargets	= new ArrayList();
			m_FrameControls		= new ArrayList();
			m_WindowTracker		= new NWindowTracker();
			// Runs after the lists are created because SetPredefinedFrame calls UpdateFrames,
			// which walks m_FrameControls.
			SetPredefinedFrame (PredefinedFrame.Office2007Blue);

			m_VirtualScreen = SystemInformation.VirtualScreen;

			// Create the image list
			string ResourceNameSpace				= "Nevron.UI.WinForm.Controls.Resources";
			// The bitmap strip is cut into 16 by 16 images with magenta treated as transparent.
			m_InternalImages						= NResourceHelper.ImageListFromBitmap(typeof(NUIManager), new Size(16,16), Color.Magenta, "Internal.bmp", ResourceNameSpace);
		}
		#endregion

		#region Component Registration
		/// <summary>
		/// Duplicates are ignored, so a component registered twice is still disposed and repainted
		/// once.
		/// </summary>
		public static void RegisterComponent(IComponent component)
		{
			// register the component
			if (m_Components.Contains (component))
				return;

			if (component == null)
				throw new ArgumentNullException("component");

			m_Components.Add(component);
		}
		public static void UnregisterComponent(IComponent component)
		{
			// unregister the component
			if (!m_Components.Contains (component))
				return;

			if (component == null)
				throw new ArgumentNullException("component");

			try
			{
				m_Components.Remove(component);
			}
			catch(Exception ex)
			{
				MessageBox.Show("Could not remove the component.\nThe following exception occured:\n" + ex.Message);
			}
		}
		/// <summary>
		/// Builds a new list each call, so callers may change it without touching the registry; a
		/// base class or interface matches every component deriving from or implementing it.
		/// </summary>
		public static ArrayList GetComponents(Type type)
		{
			if (type == null)
				throw new ArgumentNullException ("type");

			ArrayList result = new ArrayList ();

			foreach (IComponent component in m_Components)
			{
				if (type.IsInstanceOfType (component))
					result.Add (component);
			}

			return result;
		}
		#endregion

		#region Palette Application
		/// <summary>
		/// Components that are not palette providers are skipped.
		/// </summary>
		private static void ApplyPaletteToComponents()
		{
			foreach (IComponent component in m_Components)
			{
				if (component is INPaletteProvider)
					((INPaletteProvider)component).ApplyPalette ( m_Palette ) ;
			}
		}
		private static void ApplyPaletteToComponent(IComponent component)
		{
			if (component is INPaletteProvider)
				((INPaletteProvider)component).ApplyPalette ( m_Palette ) ;
		}
		#endregion

		#region Global Palette Change Event
		/// <summary>
		/// Raised with a null sender and empty arguments at the end of ApplyPaletteToAll.
		/// </summary>
		public static event EventHandler GlobalPaletteChange
		{
			add
			{
				m_GlobalPaletteChange += value;
			}
			remove
			{
				m_GlobalPaletteChange -= value;
			}
		}

		#endregion

		#region Obtaining Windows
		/// <summary>
		/// Falls back to MainWindow when no form is active, which can still yield null.
		/// </summary>
		public static Control GetActiveControl()
		{
			Form activeForm = Form.ActiveForm;

			if (activeForm != null)
				return activeForm;

			return MainWindow;
		}
		#endregion

		#region Palette Methods
		/// <summary>
		/// Windows, as judged by NControlHelper.IsWindow, take the palette's Window colors and
		/// other controls its Control colors. A palette provider then applies the palette itself,
		/// while any other control is walked recursively. Exceptions are swallowed and the previous
		/// cursor is restored in both cases.
		/// </summary>
		public static void ApplyPalette(Control topLevelControl, NPalette palette)
		{
			if (topLevelControl == null || palette == null)
				return;

			// Change the cursor
			Cursor lastCursor = Cursor.Current;
			Cursor.Current = Cursors.WaitCursor;

			// Apply the palette
			try
			{
				if (NControlHelper.IsWindow(topLevelControl))
				{
					topLevelControl.BackColor	= palette.m_ColorTable.m_Window.Color;
					topLevelControl.ForeColor	= palette.m_ColorTable.m_WindowText.Color;
				}
				else
				{
					topLevelControl.BackColor	= palette.m_ColorTable.m_Control.Color;
					topLevelControl.ForeColor	= palette.m_ColorTable.m_ControlText.Color;
				}

				if (topLevelControl is INPaletteProvider)
				{
					ApplyProviderPalette((INPaletteProvider)topLevelControl, palette) ;
				}
				else
				{
					UpdateControl(topLevelControl, palette);
				}
			}
			catch 
			{
			}

			Cursor.Current = lastCursor;
		}
		/// <summary>
		/// With updateBackColor false the top-level control keeps its own colors, while the
		/// provider palette or its children are still updated.
		/// </summary>
		public static void ApplyPalette(Control topLevelControl, NPalette palette, bool updateBackColor)
		{
			if (topLevelControl == null || palette == null)
				return;

			// Change the cursor
			Cursor lastCursor = Cursor.Current;
			Cursor.Current = Cursors.WaitCursor;

			// Apply the palette
			try
			{
				if (updateBackColor)
				{
					if (NControlHelper.IsWindow(topLevelControl))
					{
						topLevelControl.BackColor	= palette.m_ColorTable.m_Window.Color;
						topLevelControl.ForeColor	= palette.m_ColorTable.m_WindowText.Color;
					}
					else
					{
						topLevelControl.BackColor	= palette.m_ColorTable.m_Control.Color;
						topLevelControl.ForeColor	= palette.m_ColorTable.m_ControlText.Color;
					}
				}

				if (topLevelControl is INPaletteProvider)
				{
					ApplyProviderPalette((INPaletteProvider)topLevelControl, palette) ;
				}
				else
				{
					UpdateControl(topLevelControl, palette);
				}
			}
			catch
			{
			}

			Cursor.Current = lastCursor;
		}
		public static void ApplyPalette(Control topLevelControl)
		{
			ApplyPalette(topLevelControl, m_Palette);
		}
		public static void ApplyPalette(Control topLevelControl, bool updateBackColor)
		{
			ApplyPalette(topLevelControl, m_Palette, updateBackColor);
		}
		public static void ApplyPalette()
		{
			ApplyPaletteToAll();
		}
		/// <summary>
		/// Only the children are visited; the parent's own colors are left as they are.
		/// </summary>
		public static void UpdateChildControls(Control parent, NPalette palette)
		{
			if (parent == null || palette == null)
				return;
			
			// Change the cursor
			Cursor lastCursor = Cursor.Current;
			Cursor.Current = Cursors.WaitCursor;

			// Apply the palette
			try
			{
				foreach (Control child in parent.Controls)
					UpdateControl(child, palette);
			}
			catch
			{
			}
			Cursor.Current = lastCursor;
		}
		
		public static void UpdateChildControls(Control parent)
		{
			UpdateChildControls(parent, m_Palette);
		}
		#endregion

		#region Obtaining MDI Menu Listeners
		/// <summary>
		/// Linear search by form reference, returning the first target whose Form matches or null.
		/// </summary>
		public static INMdiMenuTarget GetMdiMenuTarget(Form form)
		{
			int count = m_MdiMenuTargets.Count;
			for(int i = 0; i < count; i++)
			{
				INMdiMenuTarget menu = (INMdiMenuTarget)m_MdiMenuTargets[i];	
				if(menu.Form == form)
					return menu;
			}
			return null;
		}
		#endregion

		#region Frames
		/// <summary>
		/// Choosing the frame already in use does nothing. Otherwise the old appearance is disposed
		/// before its replacement is built, and None leaves no appearance but still updates every
		/// frame control.
		/// </summary>
		public static void SetPredefinedFrame(PredefinedFrame frame)
		{
			if (m_FrameAppearance != null)
			{
				// check if the frame is allready set
				if (m_FrameAppearance.PredefinedFrame == frame)
					return;

				m_FrameAppearance.Dispose ();
			}

			m_FrameAppearance = GetPredefinedFrame (frame);
			
			// create a new frame 
			if (m_FrameAppearance != null)
				m_FrameAppearance.PropertyChanged += new PropertyChangedEventHandler(OnFramePropertyChanged);

			// update the frames
			UpdateFrames();
		}
		/// <summary>
		/// Returns a fresh instance each call; None and any unlisted value give null.
		/// </summary>
		public static NFrameAppearance GetPredefinedFrame(PredefinedFrame frame)
		{
			NFrameAppearance result = null;

			switch (frame)
			{
				case PredefinedFrame.VistaRoyal:
					result = new NVistaRoyalFrameAppearance();
					break;
				case PredefinedFrame.VistaSlate:
					result = new NVistaSlateFrameAppearance();
					break;
				case PredefinedFrame.OpusAlpha:
					result = new NOpusAlphaFrameAppearance();
					break;
				case PredefinedFrame.Inspirat:
					result = new NInspiratFrameAppearance();
					break;
				case PredefinedFrame.Simple:
					result = new NSimpleFrameAppearance();
					break;
				case PredefinedFrame.Office2007Blue:
					result = new NOffice2007BlueFrameAppearance();
					break;
				case PredefinedFrame.Office2007Aqua:
					result = new NOffice2007AquaFrameAppearance();
					break;
				case PredefinedFrame.None:
					result = null;
					break;
			}

			return result;
		}
		#endregion

		#region About
		public static void ShowAbout ()
		{
			ShowAbout (false);
		}
		/// <summary>
		/// Blocks until the dialog closes because it is shown modally.
		/// </summary>
		public static void ShowAbout (bool topMost)
		{
			NAboutBox about				= new NAboutBox();
			about.ProductText			= "Nevron UI for .NET" ;
			about.ProductType			= Nevron.Utility.ProductType.WinForms;
			about.ProductLogo			= NResourceHelper.BitmapFromResource(typeof(NUIManager), "UILogo.png", "Nevron.UI.WinForm.Controls.Resources");
			about.ProductAssemblies		= new Assembly []{typeof(NUIManager).Assembly};
			about.Build					= "Release" ;
			about.TopMost				= topMost ;
			about.ShowDialog ();
		}
		#endregion

		#region Windows Helper
		/// <summary>
		/// Reflects over the public static fields of NWMConstants whose names start with WM_ and
		/// returns the first name whose value equals msg. For example, a msg equal to
		/// NWMConstants.WM_KEYDOWN yields "WM_KEYDOWN" unless an earlier field shares that value.
		/// Returns null when nothing matches.
		/// </summary>
		public static string GetMessageName(int msg)
		{
			// Get the type of NWMConstants
			System.Type type	   = typeof(NWMConstants);

            FieldInfo[] fields = type.GetFields(BindingFlags.Static | BindingFlags.Public);
			int count = fields.Length;
			
			for (int i = 0; i < count; i++)
			{
				// Get the field info
				FieldInfo info = fields[i];

				// Ensure that the name starts with WM_
				if (!info.Name.StartsWith("WM_"))
					continue;

				// Get the msg constant
				int constant = (int)info.GetValue(null);

				// Compare with msg
				if (constant == msg)
					return info.Name;
			}
			return null;
		}
		#endregion

		#region License Validation
		
		/// <summary>
		/// This method ensures that the specified component is running at the expected license level
		/// </summary>
		/// <param name="t">Type of the component inquiring for validation.</param>
		/// <param name="eType"> License type that is required by the component.</param>
		public static void ValidateLicense(Type t, EditionType eType)
		{
			// Always check the global license
			LicenseManager.IsValid (t);

			// now check the Suite Level license
			bool isLicensedAtSuiteLevel = NUILicenseManager.Instance.IsLicensed (t, eType);
			if (isLicensedAtSuiteLevel)
				return ;

			// If we allready showed a messages that we are running as Trial, do nothing here
			// Avoids mesage parades.
			if (m_ShowingLicenseMessage)
				return ;

			// A Standard warning is skipped once Professional has been warned, Professional has
			// its own flag, and other editions are recorded in m_WarnedEditions. So Professional
			// then Standard failures show one box, while Standard then Professional show two.
			switch (eType)
			{
				case EditionType.Standard: 
					if (m_StandardLicenseWarned)
						return;
					if (m_ProfessionalLicenseWarned)
						return;

					m_StandardLicenseWarned = true;
					break;				
				case EditionType.Professional: 
					if (m_ProfessionalLicenseWarned)
						return;
					m_ProfessionalLicenseWarned = true;
					break;
				default:
					if (m_WarnedEditions.Contains(eType))
						return;
					m_WarnedEditions.Add(eType, null);
					break;
			}

			m_ShowingLicenseMessage = true;

			// The message for the user:
			string msg = "The " + t.Name + " component requires " + eType.ToString () + " license of the Nevron UI Suite.";
			
			// Inform the user
			ShowLicenseWarning(msg);

			m_ShowingLicenseMessage = false;
		}
		/// <summary>
		/// Creates an empty array on first use, then appends the type unless it is already present;
		/// IsRegisteredTrialType matches objects against this array.
		/// </summary>
		[ EditorBrowsable(EditorBrowsableState.Never) ]
		public static void lI111l1l1l(Type type)
		{
			if (lI111Il11l == null)
				lI111Il11l = new Type[0];
			
			if (!NArray.Contains( lI111Il11l, type))
				lI111Il11l = (Type[])NArray.Add(typeof(Type), lI111Il11l, type);
		}
		#endregion

		#region Inside UI
		/// <summary>
		/// Whether the component is part of one of this library's own forms (a dialog of the suite).
		/// </summary>
		internal static bool IsInsideUI(IComponent component)
		{
			Control control = component as Control;
			Form form = control == null ? null : control.FindForm();
			// A component that is not a control, or a control not placed on a form, yields false.
			return form != null && form.GetType().Assembly == typeof(NUIManager).Assembly;
		}
		#endregion

		#region Trial Mode
		/// <summary>
		/// True when the object is an instance of any type added through lI111l1l1l, subclasses
		/// included; false before any type is added.
		/// </summary>
		internal static bool IsRegisteredTrialType(object obj)
		{
			if (lI111Il11l == null)
				return false;

			int countTypes = lI111Il11l.Length;
			for(int i = 0; i < countTypes; i++)
			{
				if (lI111Il11l[i].IsInstanceOfType(obj))
					return true;
			}
			return false;
		}
		#endregion		

		#region Properties
		/// <summary>
		/// Assigning the same palette does nothing and null throws; the change handler moves from
		/// the old palette to the new one before ApplyPaletteToAll pushes it everywhere.
		/// </summary>
		public static NPalette Palette
		{
			get
			{
				return m_Palette;
			}
			set
			{
				if (value == m_Palette)
					return;

				if (value == null)
					throw new ArgumentNullException("Palette");

				if (m_Palette != null)
					m_Palette.PaletteChanged -= new PaletteChangeEventHandler(OnPaletteChanged);

				m_Palette = value;
				m_Palette.PaletteChanged += new PaletteChangeEventHandler(OnPaletteChanged);

				ApplyPaletteToAll();
			}
		}
		public static NGlobalMenuOptions MenuOptions
		{
			get
			{
				return m_MenuOptions;
			}
			set
			{
				if (value == null)
					throw new ArgumentNullException("value");

				m_MenuOptions = value;
			}
		}
		public static bool ApplicationLoaded
		{
			get
			{
				return m_ApplicationLoaded;
			}
		}
		public static bool ApplicationExitted
		{
			get
			{
				return m_ApplicationExitted;
			}
		}
		/// <summary>
		/// Returns the first tracked form that contains focus, or null when none does, even if
		/// windows are tracked.
		/// </summary>
		public static Control MainWindow
		{
			get
			{
				ArrayList windows = m_WindowTracker.GetWindows();
				int count = windows.Count;
				if (count == 0)
					return null;

				for (int i = 0; i < count; i++)
				{
					Control control = (Control)windows[i];
					if (control is Form && control.ContainsFocus)
						return control;
				}
				return null;
			}
		}
		public static int ThreadID
		{
			get
			{
				return AppDomain.GetCurrentThreadId();
			}
		}
		/// <summary>
		/// Copies the tracked windows into a new array, so changing the result leaves the tracker
		/// as it is.
		/// </summary>
		public static Control[] PopupWindows
		{
			get
			{
				ArrayList windows = m_WindowTracker.GetWindows();
				Control[] result = new Control[windows.Count];
				windows.CopyTo(result);
				return result;
			}
		}
		/// <summary>
		/// Unlike SetPredefinedFrame, this compares by reference and accepts null; the previous
		/// appearance is disposed and every registered frame control is updated.
		/// </summary>
		public static NFrameAppearance FrameAppearance
		{
			get
			{
				return m_FrameAppearance;
			}
			set
			{
				if (m_FrameAppearance == value)
					return;

				if (m_FrameAppearance != null)
					m_FrameAppearance.Dispose();

				m_FrameAppearance = value;

				if (m_FrameAppearance != null)
					m_FrameAppearance.PropertyChanged += new PropertyChangedEventHandler(OnFramePropertyChanged);

				UpdateFrames();
			}
		}
		#endregion

		#region Implementation
		private static void ApplyPaletteToOwnedForms(Form parent)
		{
			// update the owned forms
			foreach (Form ownedForm in parent.OwnedForms)
				ApplyPalette(ownedForm, m_Palette);
		}
		/// <summary>
		/// Recursion stops at palette providers and property grids, which are styled as a whole.
		/// Other controls get the Window colors only when IsWindow holds, and their children are
		/// visited. A disposing control and its subtree are skipped.
		/// </summary>
		private static void UpdateControl(Control parent, NPalette palette)
		{
			// if the parent is disposing, exit immediately
			if (parent.Disposing)
				return;

			// check for palette provider
			if (parent is INPaletteProvider)
			{
				ApplyProviderPalette((INPaletteProvider)parent, palette);
			}
			else if (parent is PropertyGrid)
			{
				UpdatePropertyGrid(parent as PropertyGrid, palette);
			}
			else
			{
				if (NControlHelper.IsWindow(parent))
				{
					parent.BackColor	= palette.m_ColorTable.m_Window.Color;
					parent.ForeColor	= palette.m_ColorTable.m_WindowText.Color;
				}
				if (0 == parent.Controls.Count)
					return;

				foreach (Control control in parent.Controls)
					UpdateControl(control, palette);
			}

		}
		/// <summary>
		/// Help and line areas take the Control colors, the grid view the Window colors.
		/// </summary>
		private static void UpdatePropertyGrid(PropertyGrid grid, NPalette Palette)
		{
			grid.HelpBackColor	= Palette.m_ColorTable.m_Control.Color;
			grid.HelpForeColor	= Palette.m_ColorTable.m_ControlText.Color;
			grid.ViewBackColor	= Palette.m_ColorTable.m_Window.Color;
			grid.ViewForeColor	= Palette.m_ColorTable.m_WindowText.Color; 
			grid.LineColor		= Palette.m_ColorTable.m_Control.Color;
		}
		
		/// <summary>
		/// Components go first, then each tracked window and each form's owned forms, and only then
		/// the GlobalPaletteChange handlers, so handlers see fully updated controls.
		/// </summary>
		private static void ApplyPaletteToAll()
		{
			// apply to all components
			ApplyPaletteToComponents();

			// apply palette to all windows and update all forms
			ArrayList windows = m_WindowTracker.GetWindows();
			int count = windows.Count;

			for (int i = 0; i < count; i++)
			{
				Control control = (Control)windows[i];
				ApplyPalette(control, m_Palette);
				
				// check for form
				if (control is Form)
					ApplyPaletteToOwnedForms ((Form)control);
			}
			
			// call the palette change event handlers
			if (m_GlobalPaletteChange != null)
				m_GlobalPaletteChange(null, EventArgs.Empty);
		}
		private static void ApplyProviderPalette(INPaletteProvider provider, NPalette palette)
		{
			NPalette providerPalette = provider.Palette;
			// A provider without a palette of its own is left untouched.
			if (providerPalette == null)
				return;

			// because the palette will always be the same override, 
			// we set suspend events to true to avoid all the hoopla the new palette application 
			// creates (avoid recursion)
			providerPalette.SuspendEvents = true;
			provider.ApplyPalette (palette);
			providerPalette.SuspendEvents = false;
		}
		private static void UpdateFrames()
		{
			int count = m_FrameControls.Count;
			for (int i = 0; i < count; i++)
			{
				INFrameControl cntr = (INFrameControl)m_FrameControls[i];
				cntr.UpdateFrame ();
			}
		}
		/// <summary>
		/// Registration ignores duplicates; only registered controls are refreshed by UpdateFrames.
		/// </summary>
		internal static void RegisterFrameControl(INFrameControl frame)
		{
			if (!m_FrameControls.Contains(frame))
				m_FrameControls.Add(frame);
		}
		internal static void UnregisterFrameControl(INFrameControl frame)
		{
			if (m_FrameControls.Contains(frame))
				m_FrameControls.Remove(frame);
		}
		/// <summary>
		/// Blocks the caller until the user closes the modal box, then disposes it.
		/// </summary>
		internal static void ShowLicenseWarning(string message)
		{
			// create the warning box
			lIl1lIlll warningBox = new lIl1lIlll();

			warningBox.m_MessageLabel.Text = message;
			warningBox.TopMost = true;

			warningBox.ShowDialog();
			warningBox.Dispose();
		}
		#endregion

		#region Event Handling
		/// <summary>
		/// Marks the application loaded on the first idle, then unsubscribes so this runs once.
		/// </summary>
		private static void OnApplicationIdle(object sender, EventArgs e)
		{
			m_ApplicationLoaded = true;

			try
			{
				Cursor lastCursor = Cursor.Current;
				
				Cursor.Current = Cursors.WaitCursor;
				System.IntPtr mainWindowHandle = Process.GetCurrentProcess().MainWindowHandle;

				Cursor.Current = lastCursor;
			}
			catch
			{
			}
			Application.Idle -= new EventHandler(OnApplicationIdle);
		}
		/// <summary>
		/// Sets ApplicationExitted before disposing each registered component in registration
		/// order.
		/// </summary>
		private static void OnApplicationExit(object sender, EventArgs e)
		{
			m_ApplicationExitted = true;

			// Dispose all components
			int count = m_Components.Count;
			for (int i = 0; i < count; i++)
			{
				IComponent component = (IComponent)m_Components[i];
				component.Dispose();
			}
		}
		/// <summary>
		/// Color, menu and window preference changes reinitialize the palette through Init and push
		/// it everywhere; other categories are ignored.
		/// </summary>
		private static void OnUserPreferencesChanged(object sender, UserPreferenceChangedEventArgs e)
		{
			switch (e.Category)
			{
				case UserPreferenceCategory.Color:
				case UserPreferenceCategory.Menu:
				case UserPreferenceCategory.Window:
					m_Palette.Init();
					ApplyPaletteToAll ();
					break;
				default:
					break;
			}
		}
		private static void OnPaletteChanged(NPalette palette, PaletteChangeEventArgs e)
		{
			ApplyPaletteToAll ();
		}		
		private static void OnFramePropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			UpdateFrames();
		}
		#endregion		

		#region NUIManager Fields
		internal static NPalette m_Palette;
		internal static NFrameAppearance m_FrameAppearance;
		internal static NGlobalMenuOptions m_MenuOptions;
		internal static bool m_ApplicationLoaded = false;
		internal static bool m_ApplicationExitted = false;
		internal static ArrayList m_Components;
		internal static ArrayList m_MdiMenuTargets;
		internal static ArrayList m_FrameControls;
		internal static NWindowTracker m_WindowTracker;
		internal static Rectangle m_VirtualScreen;
		/// <summary>Whether the library runs under Mono, whose window system some controls meet in their own way.</summary>
		internal static readonly bool m_bMono = Type.GetType("Mono.Runtime") != null;
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static System.Type[] lI111Il11l= null;
		#endregion

		#region License Validation Helper Fields
		/// <summary>
		/// Set while a license warning dialog is open so ValidateLicense returns early.
		/// </summary>
		internal static bool m_ShowingLicenseMessage = false;
		/// <summary>
		/// Once set, these flags stay set for the process, so each edition warns once.
		/// </summary>
		internal static bool m_StandardLicenseWarned = false;
		internal static bool m_ProfessionalLicenseWarned = false;
		#endregion


		#region Image Data
		internal static ImageList m_InternalImages;
		// The editions other than Standard and Professional already warned about.
		static readonly Hashtable m_WarnedEditions = new Hashtable();
		#endregion

		#region Events
		private static EventHandler m_GlobalPaletteChange;
		#endregion
		
		#region Static Fields
		/// <summary>
		/// File dialog filter: display text, a pipe, then the semicolon-separated patterns.
		/// </summary>
		public static readonly string AllImageFilesFilter = "All Image Files (*.jpg;*.jpeg;*.bmp;*.gif;*.png;*.ico)|*.jpg;*.jpeg;*.bmp;*.gif;*.png;*.ico";
		#endregion

		/// <summary>The licence provider the context menu and the font list name; it refuses, as NLicenseProvider does.</summary>
		public class NUIProvider : NLicenseProvider { }
	}
}
