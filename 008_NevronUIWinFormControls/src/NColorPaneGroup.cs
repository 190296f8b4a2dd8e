namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A command group that hosts a colour pane instead of a plain command pane; the drop-down
	/// colour picker shows it above its "More Colors..." command.
	/// </summary>
	internal class NColorPaneGroup : NCommandGroup
	{
		protected internal override NCommandPane CreatePaneCore()
		{
			return new NColorPane();
		}
	}
}
