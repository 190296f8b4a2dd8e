using System.Windows.Forms;

using System.Drawing;
using System.Drawing.Drawing2D;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region Themed renderer
	/// <summary>
	/// Renders a TrackBar with the visual styles of the operating system.
	/// </summary>
	/// <remarks>
	/// <para>To control the visualization via themes, it uses some special functions
	/// located in <see cref="Nevron.Utility.NUxTheme"/> (PInvokes).
	/// </para>
	/// </remarks> 
	internal class ThemedTrackBarRenderer : NTrackBarRenderer
	{
		internal ThemedTrackBarRenderer()
		{
		}

		#region Main
		/// <summary>
		/// Renders the TrackBar by visualizing its parts (e.g. shaft, ticks
		/// and track thumb) following the theme specification/looks 
		/// </summary>
		/// <param name="g">System.Drawing.Graphics object to operate on.</param>
		/// <param name="element">A reference to the element which defines
		/// the concrete appearance for this particluar instance.</param>
		/// <param name="palette">Defines the current look and colors.</param>
		public override void Render(Graphics g, NTrackBarElement element, NPalette palette)
		{
			// create cache
			NTrackBarRenderCache cache = new NTrackBarRenderCache(element, palette);

			// draw shaft (mostly a line)
			this.RenderShaft(g, cache);

			// draw thumb
			this.RenderThumbFilling(g, cache, null);
			// The themed thumb part already includes its border, so this call draws nothing.
			this.RenderThumbBorder(g, cache, null);
			
			// draw ticks
			if(element.TickStyle != TickStyle.None)
				this.RenderTicks(g, cache);
		
			// dwar focus
			if(element.FocusCues == FocusCues.Yes && element.IsFocused)
			{
				// The inset and the extra 1 px keep the right and bottom edges inside. For
				// example, 0,0,100×30 becomes 1,1,97×27.
				Rectangle bounds = element.Bounds;
				bounds.Inflate(-1, -1);
				bounds.Width -= 1;
				bounds.Height -= 1;
	
				Color focusColor = palette.m_ColorTable.m_ControlText.Color;
				NBorderRenderer.DrawFocusRect(g, bounds, focusColor);
			}

			// cleanup
			cache.Clear();
		}
		#endregion

		#region Render methods

		/// <summary>
		/// Draws the thumb - e.g. the thingy you can drag with your mouse.
		/// </summary>
		/// <param name="g"></param>
		/// <param name="cache"></param>
		/// <param name="path"></param>
		protected override void RenderThumbFilling(Graphics g, NTrackBarRenderCache cache, GraphicsPath path)
		{
			Rectangle rect = cache.m_ThumbBounds;
			// The part stays 0 if neither switch case matches.
			int iPartId = 0;
			int iStateId = 0;

			// as in MSDN defined
			switch (cache.m_Orientation)
			{
				case Orientation.Horizontal:
					switch(cache.m_TickStyle)
					{
						case TickStyle.None:
						case TickStyle.Both:
							iPartId = 3; //TKP_THUMB;
							break;
						case TickStyle.BottomRight:
							iPartId = 4; //TKP_THUMBBOTTOM;
							break;
						case TickStyle.TopLeft:
							iPartId = 5; //TKP_THUMBTOP;
							break;
					}
					break;
				case Orientation.Vertical:
					switch (cache.m_TickStyle)
					{
						case TickStyle.None:
						case TickStyle.Both:
							iPartId = 6; //TKP_THUMBVERT;
							break;
						case TickStyle.BottomRight:
							iPartId = 8; //TKP_THUMBRIGHT;
							break;
						case TickStyle.TopLeft:
							iPartId = 7; //TKP_THUMBLEFT;
							break;
					}
					break;
			}

			// our states are defined in a proper order, that's why:
			switch(cache.m_ThumbItemState)
			{
				case ItemState.Normal: 
					// when focused
					iStateId = cache.m_Element.IsFocused ? 2 : 1;
					break; 
				case ItemState.Hot: 
					iStateId = 2; //TUS_FOCUSED;
					break;
				case ItemState.Pressed: 
					iStateId = 3; //TUS_PRESSED;
					break;
				case ItemState.Disabled: 
					iStateId = 5; //TUS_DISABLED;
					break;
			}

			// The theme draws both the thumb filling and its border in this one call.
			NUxTheme.DrawThemeBackground(WindowClass.Trackbar,g,iPartId, iStateId, rect);
		}

		/// <summary>
		/// As the themed trackbar always flats the thumb (combined with filling),
		/// this method does nothings.
		/// </summary>
		/// <param name="g"></param>
		/// <param name="cache"></param>
		/// <param name="path"></param>
		protected override void RenderThumbBorder(Graphics g, NTrackBarRenderCache cache, GraphicsPath path)
		{
			// because of the flatness filling and border are the same thing
		}

		/// <summary>
		/// Draws the shaft using the theme.
		/// </summary>
		/// <param name="g"></param>
		/// <param name="cache"></param>
		protected override void RenderShaft(Graphics g, NTrackBarRenderCache cache)
		{
			// Draws a horizontal or vertical trackbar line as long as
			// specified by the rectangle passed to DrawThemeBackground.
			Rectangle rect = base.CalcShaftLine(cache);

			// The track is always drawn in its normal state, whatever the thumb or focus state.
			int iPartId = 1; //TKP_TRACK;
			int iStateId = 1;//TRS_NORMAL;
			
			NUxTheme.DrawThemeBackground(WindowClass.Trackbar,g,iPartId, iStateId, rect);
		}
		#endregion
	}
	#endregion
}
