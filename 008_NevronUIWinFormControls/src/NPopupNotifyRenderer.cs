using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;

using Nevron.UI;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region PopupNotifyRenderer
	/// <summary>
	/// Implements a renderer for the NPopupNotify class.
	/// </summary>
	public class NPopupNotifyRenderer
	{
		#region Constructors and Destructors
		/// <summary>
		/// Default constructor.
		/// </summary>
		public NPopupNotifyRenderer()
		{

		}
		#endregion

		#region Methods
		#region Public

		#region Rendering

		/// <summary>
		/// Renders the caption.
        /// </summary>
		public virtual void RenderCaption(System.Drawing.Graphics g, 
			NFillInfo info, NCaptionElement caption)
		{
			// The caption background is filled only when a fill is given and enabled; otherwise
			// the existing background shows through.
			if(info != null && info.m_Enabled)
			{
				Rectangle r = caption.Bounds;	

				System.Drawing.Brush br = info.CreateBrush(r, 0, 0);
				g.FillRectangle(br, r);

				br.Dispose();
			}

			NNodeList list = caption.Children(null);
				
			// Only visible caption button children are painted; any other child type is skipped.
			for(int i = 0, count = list.Count; i < count; i++)
			{
				//get the NCaptionButtonItem
				NCaptionButtonItem button = list[i] as NCaptionButtonItem;
				
				if(button == null)
					continue;
				
				if (!button.Visible)
					continue;

				RenderCaptionButton(g, button);
			}
		}

		/// <summary>
		/// Renders a caption button.
        /// </summary>
		protected virtual void RenderCaptionButton(System.Drawing.Graphics g, NCaptionButtonItem button)
		{
			NUIItemImageSet set = button.ImageSet;
			Image image  = null;

			Color empty = Color.Empty;
			
			Color		startColor = empty;
			Color		endColor = empty;
			Color		borderColor = empty;
			Color		glyphColor = empty;

			// Hot and Pressed draw a gradient background and border; only Normal skips them and
			// uses the caption glyph color.
			bool hot = true;

			// A state other than the three handled keeps hot true with all colors empty and no
			// image.
			switch (button.ItemState)
			{
				case ItemState.Normal:
					hot = false;
					glyphColor = Palette.m_ColorTable.CaptionButtonGlyph.Color;
					image  = set.NormalImage;
					break;
				
				case ItemState.Hot:
					startColor = Palette.m_ColorTable.ButtonHotBegin.Color;
					endColor = Palette.m_ColorTable.ButtonHotEnd.Color;
					borderColor = Palette.m_ColorTable.ButtonBorder.Color;
					glyphColor = Palette.m_ColorTable.ButtonHotGlyph.Color;
					image  = set.HotImage;
					break;

				case ItemState.Pressed:
					startColor = Palette.m_ColorTable.ButtonPressedBegin.Color;
					endColor = Palette.m_ColorTable.ButtonPressedEnd.Color;
					borderColor = Palette.m_ColorTable.ButtonBorder.Color;
					glyphColor = Palette.m_ColorTable.ButtonHotGlyph.Color;
					image  = set.PressedImage;
					break;
			}

			//calculate the outer area
			Rectangle r = button.Bounds;

			// if an image is avialiable paint it
			if(image != null)
			{
				// An image for the state replaces the gradient, border and glyph entirely.
				g.DrawImage(image, r);
				
				return;
			}

			//render for the current button state
			if(hot) 
			{
				//draw background
				LinearGradientBrush br = new LinearGradientBrush(r, startColor, endColor, 90);
				g.FillRectangle(br, r);
				br.Dispose();
				
				//draw border
				Pen p = new Pen(borderColor);
				Rectangle border = r;
				// Shrunk by one pixel because DrawRectangle paints one pixel past the width and
				// height, which would clip the right and bottom edges.
				border.Width -= 1;
				border.Height -= 1;
				g.DrawRectangle(p, border);
				p.Dispose();
			}
			
			CommonGlyphs glyph = button.Glyph;
			
			if( glyph== CommonGlyphs.None)
				return;
			
			//draw Glyph
			Size size = button.GlyphSize;
			
			// The glyph keeps its own size and is centered in the button bounds.
			Rectangle glyphRect = NLayoutHelper.CenterRect(r, size);
			
			NGlyphRenderer.DrawGlyph(g, glyphRect, glyph, glyphColor, true);
		}
		#endregion
		#endregion
		#endregion

		#region Fields
		#region Public
		public NPalette Palette;

		//static elements
        /// <summary>
        /// PopupNotify defautl renderer instance
        /// </summary>
		public readonly static NPopupNotifyRenderer Default = new NPopupNotifyRenderer();
		#endregion

		#region Internal
		//Office2003 element rendererer
		internal readonly static NPopupNotifyRenderer Office2003 = new NPopupNotifyRenderer_Office2003();
		#endregion		
		#endregion
	}
	#endregion

	#region NPopupNotifyRenderer_Office2003
	/// <summary>
	/// Implements an Office2003 renderer for the NPopupNotify class.
	/// </summary>
	internal class NPopupNotifyRenderer_Office2003 : NPopupNotifyRenderer
	{
		#region Constructors and Destructors
		/// <summary>
		/// Default constructor.
		/// </summary>
		internal NPopupNotifyRenderer_Office2003()
		{

		}
		#endregion

		#region Methods
		#region Internal

		#region Rendering
		/// <summary>
		/// Fills the strip with a vertical gradient from the light to the normal gripper color,
		/// then draws a dot band 36 wide and 6 high, centered horizontally 3 pixels below the top.
		/// </summary>
		internal void RenderGripper(Graphics g, Rectangle r)
		{
			// Use Light and Color from the table to render the Gripper
			Color colorLight = Palette.m_ColorTable.Gripper.Light;
			Color colorNoraml = Palette.m_ColorTable.Gripper.Color;
			
			// Paint the Gripper area with gradient
			LinearGradientBrush lb = new LinearGradientBrush(r, colorLight, colorNoraml, 90);

			g.FillRectangle(lb, r);
			
			lb.Dispose();

			// Paint the Grip dots
			int dotsWidth = 36;
			
			// For a 100 pixel wide strip at Left 0, x = (100 - 36) / 2 = 32; a strip narrower than
			// 36 gives a negative offset and the dots overhang both sides.
			int x = r.Left + (r.Width - dotsWidth) / 2;

			Rectangle clientRect = new Rectangle(x, r.Top + 3, dotsWidth, 6);
			
			NGripperRenderer.DrawGripper(g, clientRect, colorLight, GripperStyle.Dots, Orientation.Vertical);
		}
		#endregion
		#endregion
		#endregion
	}
	#endregion
}
