/*
 * A type editor for NTextStyle values. Its static Edit overloads run the shared attribute editing
 * path with a style preview editor and return the result typed as NTextStyle. It paints a value as
 * a preview of the style's fill, and its NoAutomatic subclass reports AllowAutomatic as false.
 */
using System.Drawing.Design; 
using System.Drawing;

using Nevron.GraphicsCore;
using Nevron.Utility;
using Nevron.Dom;

namespace Nevron.Editors
{
	/// <summary>
	/// NTextStyleTypeEditor class
	/// </summary>
	public class NTextStyleTypeEditor : NAppearanceStyleTypeEditor
	{
        #region Constructors and destructor
		public NTextStyleTypeEditor() : base(typeof(NTextStyle))
		{ 
		}
        public static bool Edit
			(
			NTextStyle textStyle,
			out   NTextStyle textStyleResult
			)
		{
			object value = null;
			// The shared editor's boolean result is passed through, and textStyleResult is
			// whatever value it produced, cast to NTextStyle.
			bool ret = NAttributeTypeEditor.Edit(
				typeof(NStylePreviewEditor), 
				typeof(NTextStyle), 
				false,
				textStyle,
				out value);

			textStyleResult = (NTextStyle)value;
			return ret;
		}

		public static bool Edit
			(
			NTextStyle textStyle,
			bool   automaticStyle,
			out NTextStyle textStyleResult
			)
		{
			object value = null;
			bool ret = NAttributeTypeEditor.Edit(
				typeof(NStylePreviewEditor), 
				typeof(NTextStyle), 
				textStyle, 
				automaticStyle,
				out value);

			textStyleResult = (NTextStyle)value;
			return ret;
		}
        #endregion

        #region Overrides
		/// <summary>
		/// Values that are not an NTextStyle, null included, are painted by the base editor.
		/// Otherwise the fill preview is rendered at the bounds' size, drawn into them, and
		/// disposed.
		/// </summary>
		public override void PaintValue(PaintValueEventArgs e)
		{
			NTextStyle textStyle = e.Value as NTextStyle ;

			if (textStyle == null)
			{
				base.PaintValue(e) ;
				
				return ;
			}
			
			using (Bitmap preview = 
					   textStyle.FillStyle.CreatePreview(
					   new NSize(e.Bounds.Size), 
					   Color.Black, 
					   0))
			{
				e.Graphics.DrawImage(preview, e.Bounds) ;
			}
		}
		#endregion
    }

	#region class NTextStyleTypeEditorNoAutomatic
	public class NTextStyleTypeEditorNoAutomatic : NTextStyleTypeEditor
	{		
		public override bool AllowAutomatic
		{
			get
			{
				return false;
			}
		}
	};
	#endregion
}
