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
			NColorPane pane = new NColorPane();
			// The widest row of the hexagon holds 13 swatches: the pane's minimum size, which the
			// group takes, counts that many to a row.
			pane.m_nElementsPerStart = 13;
			return pane;
		}
	}
}
