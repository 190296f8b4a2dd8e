/*
 * Enumerates four color keys: two gradient colors and two text colors.
 */
namespace Nevron.UI.Themes.Office2003;
public enum CommandStripOverflowColorEntry
{
	Gradient1,
	Gradient2,
	Text1,
	Text2
}
