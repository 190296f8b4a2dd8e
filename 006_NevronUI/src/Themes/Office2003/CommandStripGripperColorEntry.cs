/*
 * Enumerates a single color key, the background color, with value zero.
 */
namespace Nevron.UI.Themes.Office2003;
public enum CommandStripGripperColorEntry
{
	Back
}
