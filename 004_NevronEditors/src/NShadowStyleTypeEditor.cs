using Nevron.Editors;
using syst = System.Drawing;
using gray = Nevron.GraphicsCore;
using Nevron.UI;
using nsdt = System.Windows.Forms;
using sssyssssert = System.Diagnostics.Debug;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NShadowStyleTypeEditor.
	/// </summary>
	public class NShadowStyleTypeEditor : NAppearanceStyleTypeEditor
	{
		public NShadowStyleTypeEditor():base(typeof(gray.NShadowStyle))
		{
		}
		/// <summary>
		/// Null values and zero-sized bounds fall back to the base painting.
		/// </summary>
		public override void PaintValue(System.Drawing.Design.PaintValueEventArgs e)
		{
			gray.NShadowStyle shadowStyle = e.Value as gray.NShadowStyle;

			if(shadowStyle == null || e.Bounds.Width == 0 || e.Bounds.Height == 0)
			{
				base.PaintValue(e);
				return;
			}

			// The checkerboard shows through a translucent colour; with no shadow it is the only
			// thing drawn.
			if(shadowStyle.Color.A != 255 || shadowStyle.Type == gray.ShadowType.None)
			{
				syst.Drawing2D.HatchBrush hb = new System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.LargeCheckerBoard, System.Drawing.Color.Gray, System.Drawing.Color.White);
				e.Graphics.FillRectangle(hb, e.Bounds);
				hb.Dispose();
			}

			// The shadow colour is drawn over the checkerboard, so with alpha below 255 the two
			// blend.
			if(shadowStyle.Type != gray.ShadowType.None)
			{
				System.Drawing.SolidBrush b = new System.Drawing.SolidBrush(shadowStyle.Color);
				e.Graphics.FillRectangle(b, e.Bounds);
				b.Dispose();
			}
		}

		/// <summary>
		/// Returns the flag from NAttributeTypeEditor.Edit; the edited style comes back through
		/// shadowStyleResult. This overload passes false ahead of the style.
		/// </summary>
		public static bool Edit(gray.NShadowStyle shadowStyle, out gray.NShadowStyle shadowStyleResult)
		{
			object result = null;

			bool bDialogResult = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(gray.NShadowStyle), false, shadowStyle, out result);

			shadowStyleResult = (gray.NShadowStyle)result;

			return bDialogResult;
		}

		/// <summary>
		/// Same as above, but the caller decides whether automatic styles are offered; note the
		/// bool follows the style here.
		/// </summary>
		public static bool Edit(gray.NShadowStyle shadowStyle, bool automaticStyle, out gray.NShadowStyle shadowStyleResult)
		{
			object result = null;

			bool bDialogResult = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(gray.NShadowStyle), shadowStyle, automaticStyle, out result);

			shadowStyleResult = (gray.NShadowStyle)result;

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
			// Always false, so this editor never offers automatic styles.
			get
			{
				return false;
			}
		}
		#endregion
	}
}
