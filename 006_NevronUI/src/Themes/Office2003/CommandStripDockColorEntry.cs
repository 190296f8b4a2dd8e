/*
 * Enumerates two color keys, each naming one of two gradient colors.
 */
namespace Nevron.UI.Themes.Office2003;
public enum CommandStripDockColorEntry
{
	Gradient1,
	Gradient2
}
