/*
 * Type editor for frame styles. Its static Edit helpers open the style preview editor on a frame
 * style, return the dialog outcome and cast the editor's result back to a frame style. The
 * NoAutomatic subclass reports AllowAutomatic as false.
 */
using Nevron.Editors;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NFrameStyleTypeEditor.
	/// </summary>
	public class NFrameStyleTypeEditor : NAppearanceStyleTypeEditor
	{
		public NFrameStyleTypeEditor():base(typeof(Nevron.GraphicsCore.NFrameStyle))
		{
		}

		public static bool Edit(Nevron.GraphicsCore.NFrameStyle frameStyle, out Nevron.GraphicsCore.NFrameStyle frameStyleResult)
		{
			object result = null;

			// This overload passes false before the style, while the one below passes the style
			// and then automaticStyle, so the two reach different base Edit overloads.
			bool bDialogResult = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(Nevron.GraphicsCore.NFrameStyle), false, frameStyle, out result);

			// A null result casts to a null frame style. The result is assigned whatever the
			// dialog outcome was.
			frameStyleResult = (Nevron.GraphicsCore.NFrameStyle)result;

			return bDialogResult;
		}

		public static bool Edit(Nevron.GraphicsCore.NFrameStyle frameStyle, bool automaticStyle, out Nevron.GraphicsCore.NFrameStyle frameStyleResult)
		{
			object result = null;

			bool bDialogResult = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(Nevron.GraphicsCore.NFrameStyle), frameStyle, automaticStyle, out result);

			frameStyleResult = (Nevron.GraphicsCore.NFrameStyle)result;

			return bDialogResult;
		}
	}

	/// <summary>
	/// Summary description for NFrameStyleTypeEditorNoAutomatic.
	/// </summary>
	public class NFrameStyleTypeEditorNoAutomatic : NFrameStyleTypeEditor
	{
		#region Properties
		/// <summary>
		/// Specifies whether automatic styles should be allowed.
		/// </summary>
		public override bool AllowAutomatic
		{
			get
			{
				return false;
			}
		}
		#endregion
	}
}
