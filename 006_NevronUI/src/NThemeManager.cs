using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Security;
using System.Security.Permissions;
using Nevron.GraphicsCore;
using Nevron.Dom;
using Nevron.UI.Themes.Office2003;
using Microsoft.Win32;


namespace Nevron.UI
{
#region NThemeManager
/// <summary>
/// Manages the current user interface (UI) theme. Only one theme can be active at any given 
/// moment.
/// </summary>
public class NThemeManager
{
	#region Constructors

	/// <summary>
	/// Protected constructor.
	/// </summary>
	protected NThemeManager()
	{
		// grab the current screen dimmensions
		m_VirtualScreen = SystemInformation.VirtualScreen;

		// The Office 2003 theme is active until another theme is assigned.
		m_CurrentTheme = new NOffice2003Theme();

		// Rebuild all system sensitive stuff when user prefs change.
		SystemEvents.UserPreferenceChanged += new UserPreferenceChangedEventHandler(OnUserPreferencesChanged);	

		m_EventsList = new EventHandlerList();
	}

	/// <summary>
	/// Static ctor.
	/// </summary>
	static NThemeManager()
	{
		// The singleton is built the first time the type is touched, which is also when it
		// subscribes to SystemEvents. That event is static, so the manager stays alive for the
		// whole process.
		Instance = new NThemeManager();
	}
	#endregion

	#region Events
	private static readonly object EventCurrentThemeChanged  = new object();
	
	/// <summary>
	/// Notifies interested parties when the current theme changes.
	/// </summary>
	public event EventHandler CurrentThemeChanged
	{
		add { m_EventsList.AddHandler(EventCurrentThemeChanged, value); }
		remove { m_EventsList.RemoveHandler(EventCurrentThemeChanged, value); }
	}

	#endregion
	
	#region Public Methods

	/// <summary>
	/// Called when the current theme has been changed.
	/// </summary>
	public virtual void NotifyThemeChanged()
	{
		EventHandler handler = (EventHandler)m_EventsList[EventCurrentThemeChanged];
		if(handler != null)
			handler(this, EventArgs.Empty);
	}
	#endregion
	
	#region Public Properties
	/// <summary>
	/// Gets or sets an NTheme object, which specifies the current theme.
	/// </summary>
	public INTheme CurrentTheme
	{
		get
		{
			return m_CurrentTheme;
		}
		set
		{
			if(value == null)
				throw new ArgumentNullException("CurrentTheme");

			m_CurrentTheme = value;
			NotifyThemeChanged();
		}
	}

	/// <summary>
	/// Gets a Rectangle value, which indicates the bounds of the virtual screen.
	/// </summary>
	public Rectangle VirtualScreen
	{
		get
		{
			return m_VirtualScreen;
		}
		
	}
	#endregion

	#region OnUserPreferencesChanged Handler
	/// <summary>
	/// Called whn the user preferences are changed.
	/// </summary>
	/// <param name="sender">Event sender.</param>
	/// <param name="e">Additional event parameters.</param>
	protected virtual void OnUserPreferencesChanged( object sender, UserPreferenceChangedEventArgs e )
	{
		// grab the current screen dimmensions
		m_VirtualScreen = SystemInformation.VirtualScreen;
		
		// The virtual screen is refreshed for every category, but the theme is told only about
		// color, menu and window changes.
		switch (e.Category)
		{
			case UserPreferenceCategory.Color:
			case UserPreferenceCategory.Menu:
			case UserPreferenceCategory.Window:	
				m_CurrentTheme.OnUserPreferencesChanged();
				break;
		} 
	}

	#endregion

	#region Hidden Public Static Fields

	/// <summary>
	/// Contains the singleton instance.
	/// </summary>
	public static NThemeManager Instance;
	#endregion
	
	#region Hidden Members
	internal INTheme m_CurrentTheme;
	internal Rectangle m_VirtualScreen;
	#endregion
	
	#region Hidden members

	[NonSerialized]
	internal EventHandlerList m_EventsList;
	#endregion
}
#endregion
}
