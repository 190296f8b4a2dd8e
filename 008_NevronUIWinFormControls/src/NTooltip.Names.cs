namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the command parents' mouse tools use for the tooltip's window and its parts.
	/// </summary>
	public partial class NTooltip
	{
		internal ref TooltipControl l1l1lIl11l { get { return ref m_ToolTip; } }
		internal ref TooltipControl m_Properties { get { return ref m_ToolTip; } }
	}

	internal partial class TooltipControl
	{
		internal ref bool l111llI11 { get { return ref IsShown; } }
		internal ref bool m_Visible { get { return ref IsShown; } }
		internal ref Nevron.UI.NUIItem lIlllI1llI { get { return ref HeaderItem; } }
		internal ref Nevron.UI.NUIItem l11IlII1ll { get { return ref BodyItem; } }
	}
}
