/*
 * Type editor for NStrokeStyle values built on the appearance style editor. Its static helpers run
 * the generic attribute editing dialog with a style preview and cast the result back to
 * NStrokeStyle. A subclass hides the automatic option by making AllowAutomatic return false.
 */
using System.Drawing.Design;

using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	// Class NStrokeStyleTypeEditor
	public class NStrokeStyleTypeEditor : NAppearanceStyleTypeEditor
	{
		#region Constructor
		public NStrokeStyleTypeEditor() : 
			base(typeof (NStrokeStyle))
		{
		}
		#endregion

		#region Public Methods
		public static bool Edit (NStrokeStyle strokeStyle, out NStrokeStyle strokeStyleResult)
		{
			object styleResult = null;
			// The bool comes before the style here but after it in the other overload, so the two
			// helpers call different NAttributeTypeEditor.Edit overloads.
			bool outValue = NAttributeTypeEditor.Edit (typeof (NStylePreviewEditor), typeof (NStrokeStyle), false, strokeStyle, out styleResult);
			// strokeStyleResult is assigned even when Edit returns false, so callers should check
			// the return value before using it.
			strokeStyleResult = (NStrokeStyle)styleResult;
			return outValue;
		}

		public static bool Edit (NStrokeStyle strokeStyle, bool automaticStyle, out NStrokeStyle strokeStyleResult)
		{
			object styleResult = null;
			bool outValue = NAttributeTypeEditor.Edit (typeof (NStylePreviewEditor), typeof (NStrokeStyle), strokeStyle, automaticStyle, out styleResult);
			strokeStyleResult = (NStrokeStyle)styleResult;
			return outValue;
		}
		#endregion
	}

	// Class NStrokeStyleTypeEditorNoAutomatic
	public class NStrokeStyleTypeEditorNoAutomatic : NStrokeStyleTypeEditor
	{
		public override bool AllowAutomatic { get { return false; } }
	}

}
