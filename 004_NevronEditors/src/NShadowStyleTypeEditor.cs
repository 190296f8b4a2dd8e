/*
 * Type editor for shadow styles that paints a swatch of the shadow color in the property grid and
 * offers static Edit helpers that open the style preview editor. A translucent color or a shadow
 * of type None first gets a gray and white checkerboard, and the color fill is drawn over it only
 * when a shadow type is set. The NoAutomatic subclass turns off automatic styles.
 */
using Nevron.Editors;
using Nevron.GraphicsCore;
using Nevron.UI;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NShadowStyleTypeEditor.
	/// </summary>
	public class NShadowStyleTypeEditor : NAppearanceStyleTypeEditor
	{
		public NShadowStyleTypeEditor():base(typeof(NShadowStyle))
		{
		}
		public override void PaintValue(System.Drawing.Design.PaintValueEventArgs e)
		{
			NShadowStyle shadowStyle = e.Value as NShadowStyle;

			// Values that are not shadow styles, and bounds with zero width or height, fall back
			// to the base painting.
			if(shadowStyle == null || e.Bounds.Width == 0 || e.Bounds.Height == 0)
			{
				base.PaintValue(e);
				return;
			}

			// With alpha 128, the checkerboard is drawn and then half covered by the color. With
			// alpha 255 and a shadow type, the fill covers the whole area, so the checkerboard is
			// not needed. With type None, only the checkerboard shows.
			if(shadowStyle.Color.A != 255 || shadowStyle.Type == ShadowType.None)
			{
				System.Drawing.Drawing2D.HatchBrush hb = new System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.LargeCheckerBoard, System.Drawing.Color.Gray, System.Drawing.Color.White);
				e.Graphics.FillRectangle(hb, e.Bounds);
				hb.Dispose();
			}

			if(shadowStyle.Type != ShadowType.None)
			{
				System.Drawing.SolidBrush b = new System.Drawing.SolidBrush(shadowStyle.Color);
				e.Graphics.FillRectangle(b, e.Bounds);
				b.Dispose();
			}
		}

		public static bool Edit(NShadowStyle shadowStyle, out NShadowStyle shadowStyleResult)
		{
			object result = null;

			// This overload passes false before the style, while the automaticStyle overload
			// passes the style first, so each reaches a different base Edit overload.
			bool bDialogResult = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(NShadowStyle), false, shadowStyle, out result);

			// A null result casts to a null shadow style, whatever the dialog outcome was.
			shadowStyleResult = (NShadowStyle)result;

			return bDialogResult;
		}

		public static bool Edit(NShadowStyle shadowStyle, bool automaticStyle, out NShadowStyle shadowStyleResult)
		{
			object result = null;

			bool bDialogResult = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(NShadowStyle), shadowStyle, automaticStyle, out result);

			shadowStyleResult = (NShadowStyle)result;

			return bDialogResult;
		}
	}

	/// <summary>
	/// Summary description for NShadowStyleTypeEditorNoAutomatic.
	/// </summary>
	public class NShadowStyleTypeEditorNoAutomatic : NShadowStyleTypeEditor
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
