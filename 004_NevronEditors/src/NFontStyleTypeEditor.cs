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
			// A font style has no preview control (NStyleInfoCollection), so it is edited in the
			// dialog without a preview area.
			m_StyleEditorType = typeof(NStyleEditor);
		}
		#endregion
		
		#region Public Utility Methods
		// Edit font style
		public static bool Edit(NFontStyle fontStyle, out NFontStyle fontStyleResult)
		{
			object outObj = null;

			bool retVal = NAttributeTypeEditor.Edit(typeof(NStyleEditor), typeof(NFontStyle), false, fontStyle, out outObj); 

			fontStyleResult = (NFontStyle)outObj;
			
			return retVal;
		}
		// Edit font style
		public static bool Edit(NFontStyle fontStyle, bool automaticStyle, out NFontStyle fontStyleResult)
		{
			object outObj = null;

			bool retVal = NAttributeTypeEditor.Edit(typeof(NStyleEditor), typeof(NFontStyle), fontStyle, automaticStyle, out outObj); 

			fontStyleResult = (NFontStyle)outObj;
			
			return retVal;
		}
		#endregion
	}
}
