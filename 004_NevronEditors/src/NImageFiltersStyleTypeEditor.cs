using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// Type editor for image filters styles. The style has no preview, so it opens the style editor
	/// without a preview area (NStyleEditor).
	/// </summary>
	public class NImageFiltersStyleTypeEditor : NAttributeTypeEditor
	{
		public NImageFiltersStyleTypeEditor() : base(typeof(NImageFiltersStyle), typeof(NStyleEditor))
		{
		}

		public static bool Edit(NImageFiltersStyle imageFiltersStyle, out NImageFiltersStyle imageFiltersStyleResult)
		{
			object styleResult = null;
			bool result = NAttributeTypeEditor.Edit(typeof(NStyleEditor), typeof(NImageFiltersStyle), false, imageFiltersStyle, out styleResult);
			imageFiltersStyleResult = (NImageFiltersStyle)styleResult;
			return result;
		}
	}
}
