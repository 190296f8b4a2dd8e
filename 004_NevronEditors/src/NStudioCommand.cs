using System.ComponentModel;

namespace Nevron.Editors
{
	/// <summary>
	/// Base of the editors' commands: the tooltip text they are shown with.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public abstract class NStudioCommand : INStudioCommand
	{
		public NStudioCommand(string tooltipText)
		{
			m_TooltipText = tooltipText;
		}

		public string TooltipText
		{
			get
			{
				return m_TooltipText;
			}
		}

		private string m_TooltipText;
	}
}
