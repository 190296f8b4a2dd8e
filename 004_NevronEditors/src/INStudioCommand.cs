namespace Nevron.Editors
{
	/// <summary>
	/// A command that an editor's command list (NStudioNodeBase) holds and shows with the icon of its type.
	/// </summary>
	public interface INStudioCommand
	{
		string TooltipText { get; }
	}
}
