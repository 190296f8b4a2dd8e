using System.ComponentModel;

namespace Nevron.Editors
{
	/// <summary>
	/// Base of the editors' commands: the tooltip text they are shown with.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public abstract class lI1I11Il : INStudioCommand
	{
		public lI1I11Il(string tooltipText)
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
