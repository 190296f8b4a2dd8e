using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// Edits a frame style of either kind: a standard frame (bevels and borders) or an image frame.
	/// </summary>
	public class NFrameStyleEditorUC : NTypeSelectorStyleEditorUC
	{
		public NFrameStyleEditorUC()
		{
			TypeSelectorInfos.Add(new NTypeSelectorInfo("Standard", new NStandardFrameStyle(), new NStandardFrameStyleEditorUC()));
			TypeSelectorInfos.Add(new NTypeSelectorInfo("Image", new NImageFrameStyle(), new NImageFrameStyleEditorUC()));

			this.StyleLabel.Text = "Frame:";
			this.Name = "NFrameStyleEditorUC";

			InitControls();
		}
	}
}
