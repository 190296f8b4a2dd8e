namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the command parents' mouse tools use for the tooltip's window and its parts.
	/// </summary>
	public partial class NTooltip
	{
		internal ref TooltipControl m_Properties { get { return ref m_ToolTip; } }
	}

	internal partial class TooltipControl
	{
		internal ref bool m_Visible { get { return ref IsShown; } }
	}
}
