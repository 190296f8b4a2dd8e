/*
 * Declares the delegate types used as event handler signatures in the controls namespace. Each
 * pairs a sender with its own event-arguments class and has no logic, so the matching EventArgs
 * types define what each event reports.
 */
namespace Nevron.UI.WinForm.Controls
{
	#region Delegates

	public delegate void CommandEventHandler(object sender, CommandEventArgs e);

	public delegate void CommandContextEventHandler(object sender, CommandContextEventArgs e);

	public delegate void CommandContextCancelEventHandler(object sender, CommandContextCancelEventArgs e);

	public delegate void CommandPropertyChangedEventHandler(object sender, CommandPropertyChangedEventArgs e);

	public delegate void CommandPropertyChangingEventHandler(object sender, CommandPropertyChangingEventArgs e);

	public delegate void DockEdgeChangingEventHandler(object sender, DockEdgeChangingEventArgs e);

	public delegate void DocumentCancelEventHandler(object sender, DocumentCancelEventArgs e);

	public delegate void DocumentEventHandler(object sender, DocumentEventArgs e);

	public delegate void DrawCommandEventHandler(object sender, DrawCommandEventArgs e);

	public delegate void MeasureCommandEventHandler(object sender, MeasureCommandEventArgs e);

	public delegate void NListBoxItemCheckedEventHandler(object sender, NListBoxItemCheckEventArgs e);

	/// <summary>
	/// Unlike the other handlers, the first parameter is typed as NPalette rather than object, so
	/// subscribers get the changed palette directly without casting.
	/// </summary>
	public delegate void PaletteChangeEventHandler(NPalette Palette, PaletteChangeEventArgs e);

	public delegate void PropertyChangingEventHandler(object sender, PropertyChangingEventArgs e);

	public delegate void QueryCommandUIStateEventHandler(object sender, QueryCommandUIStateEventArgs e);

	public delegate void ScrollBarEventHandler(object sender, ScrollBarEventArgs e);

	#endregion
}
