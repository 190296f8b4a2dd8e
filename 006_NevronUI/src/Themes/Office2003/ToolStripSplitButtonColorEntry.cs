/*
 * Enumerates three color keys: two gradient colors and one border color.
 */
namespace Nevron.UI.Themes.Office2003;
public enum ToolStripSplitButtonColorEntry
{
	Gradient1,
	Gradient2,
	Border
}
