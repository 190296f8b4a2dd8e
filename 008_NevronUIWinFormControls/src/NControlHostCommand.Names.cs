namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the toolbar and the menu window use for the hosted control's size.
	/// </summary>
	public partial class NControlHostCommand
	{
		internal ref int m_iControlWidth { get { return ref m_PrefferedWidth; } }
		internal ref int m_width { get { return ref m_PrefferedWidth; } }
		internal ref int m_iControlHeight { get { return ref m_PrefferedHeight; } }
		internal ref int m_height { get { return ref m_PrefferedHeight; } }
		/// <summary>Set once the command is disposed; the control is then no longer placed.</summary>
		internal bool m_Released;
		/// <summary>The limits the hosted control is sized within, kept with the saved layout.</summary>
		internal int m_iMinSize;
		internal int m_iMaxSize;
		/// <summary>Whether repainting the command also repaints the hosted control.</summary>
		internal bool m_bInvalidateHost;
		/// <summary>Set while the hosted control is laid out in a column.</summary>
		internal bool m_bVerticalLayout;
		internal bool m_Default;
		/// <summary>Other flags a command group sets on itself; nothing in this version reads them.</summary>
		internal bool l11II1ll, l1lIll1l1;
		/// <summary>How the command is drawn by default.</summary>
		internal eCommandRenderer m_DefaultRenderer;
	}

	/// <summary>The kinds of drawing a command takes by default.</summary>
	internal enum eCommandRenderer
	{
		Default,
		ControlHost
	}

	public partial class NCommandData
	{
		internal ref NCommand m_CommandBase { get { return ref m_Command; } }
	}
}
