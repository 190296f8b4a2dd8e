using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// Type editor for fill styles: opens the style preview editor on a fill style, from a property grid
	/// or through the static Edit helpers.
	/// </summary>
	public class NFillStyleTypeEditor : NAppearanceStyleTypeEditor
	{
		public NFillStyleTypeEditor() : base(typeof(NFillStyle))
		{
		}

		public static bool Edit(NFillStyle fillStyle, out NFillStyle fillStyleResult)
		{
			object styleResult = null;
			bool result = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(NFillStyle), false, fillStyle, out styleResult);
			fillStyleResult = (NFillStyle)styleResult;
			return result;
		}

		public static bool Edit(NFillStyle fillStyle, bool automaticStyle, out NFillStyle fillStyleResult)
		{
			object styleResult = null;
			bool result = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(NFillStyle), fillStyle, automaticStyle, out styleResult);
			fillStyleResult = (NFillStyle)styleResult;
			return result;
		}
	}
}
