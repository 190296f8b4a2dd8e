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
}
