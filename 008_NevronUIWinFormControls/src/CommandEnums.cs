namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Which commands a search over a command collection takes: Default the plain commands and
	/// control hosts, Arrangeable those the layout places (the same set).
	/// </summary>
	public enum CommandFilter
	{
		Default,
		Arrangeable
	}

	/// <summary>Why a command is brought up to date on its parent.</summary>
	public enum FlushReason
	{
		Total
	}
}
