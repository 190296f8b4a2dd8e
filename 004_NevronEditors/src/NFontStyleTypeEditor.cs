using System.Drawing.Design;

using Nevron.Dom;
using Nevron.GraphicsCore;


namespace Nevron.Editors
{
	public class NFontStyleTypeEditor : NAppearanceStyleTypeEditor
	{
		#region Constructors

		public NFontStyleTypeEditor() : base(typeof(NFontStyle))
		{
		}
		#endregion
		
		#region Public Utility Methods
		// Edit font style
		public static bool Edit(NFontStyle fontStyle, out NFontStyle fontStyleResult)
		{
			object outObj = null;

			bool retVal = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(NFontStyle), false, fontStyle, out outObj); 

			fontStyleResult = (NFontStyle)outObj;
			
			return retVal;
		}
		// Edit font style
		public static bool Edit(NFontStyle fontStyle, bool automaticStyle, out NFontStyle fontStyleResult)
		{
			object outObj = null;

			bool retVal = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(NFontStyle), fontStyle, automaticStyle, out outObj); 

			fontStyleResult = (NFontStyle)outObj;
			
			return retVal;
		}
		#endregion
	}
}
