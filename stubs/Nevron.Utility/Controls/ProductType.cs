// Stand-in for outside Nevron.Utility code: the product kinds the controls' about box tells apart.
namespace Nevron.Utility
{
	public enum ProductType { WinForms, UserInterface, Chart, Diagram }
}
