using System.Drawing;
using System.Drawing.Printing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the command group and the layout use for the command pane's own fields, and
	/// the pane's drawing flags.
	/// </summary>
	public partial class NCommandPane
	{
		internal ref Size m_ButtonSize { get { return ref m_CommandSize; } }
		internal ref Margins m_padding { get { return ref m_Margins; } }

		/// <summary>Whether the pane draws a one pixel border in the dock pane border colour.</summary>
		internal bool m_bDrawThinFlatBorder;
		/// <summary>Set while the pane runs its message loop.</summary>
		internal bool m_bHovered;
		internal bool m_bAnimateArrows;
		/// <summary>The command bar the pane stands on, if any.</summary>
		internal NCommandParent ParentBar
		{
			get { return Parent as NCommandParent; }
		}
	}

	/// <summary>
	/// Draws a command pane: its commands as image buttons in rows.
	/// </summary>
	public class NCommandPaneRenderer : NCommandRenderer
	{
		public NCommandPaneRenderer(NCommandParent parent) : base(parent)
		{
		}
	}
}
