using Nevron.Dom;

namespace Nevron.Editors
{
	/// <summary>
	/// One choice of a type selector editor (NTypeSelectorStyleEditorUC): the name shown in its combo
	/// box, the style that the choice starts with and the editor that edits it.
	/// </summary>
	public class NTypeSelectorInfo
	{
		public NTypeSelectorInfo(string typeName, INAttribute style, NStyleEditorUC editor)
		{
			TypeName = typeName;
			Style = style;
			Editor = editor;
		}

		public string TypeName;
		public INAttribute Style;
		public NStyleEditorUC Editor;
	}
}
