using System.Collections;
using System.ComponentModel;
using System.Drawing;

using Nevron.GraphicsCore;



using Size = System.Drawing.Size;

namespace Nevron.Grid
{
	/// <summary>
	/// Layered grid style for representing the inner part of the grid
	/// </summary>
	
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class BackgroundLayer : GridLayer
	{
		public BackgroundLayer(GridControl grid):base(grid)
		{
			// Init grid style attribute
			m_GridStyleAttribute = GridStyleAttribute.BackgroundFillStyle;

			// Create a range style
			NRange oRange = new NRange(0, 0, 0, 0, true, true);
			m_RangeToStyle.Add( new StyledRange(oRange, new NColorFillStyle(Color.White), false));
		}
		public override void Draw(GraphicsContext context)
		{
			// Loop trough the processed ranges and draw the styles
			StyledRange			pProcessedRange;
			NFillStyle	        oFillStyle;
			ArrayList		    arrDerivedRects;
			GraphicsDevice		device = context.Device;
			var					textureBoundsProvider = device.TextureBoundsProvider;
			// Texture fills are mapped to the whole original range, so a gradient runs
			// continuously across all the split pieces rather than restarting in each one.
			device.TextureBoundsProvider = context.VerbatimBoundsProvider;
			
			int resultLength = m_ProcessedRangeToStyle.Count;
			for(int i = 0; i < resultLength; i++)
			{
				pProcessedRange = (StyledRange)m_ProcessedRangeToStyle[i];
				arrDerivedRects = pProcessedRange.m_DerivedRectangles;
				oFillStyle = (NFillStyle)pProcessedRange.Style;
				// The bounds are set per range before the styles are activated, so each range's
				// texture lines up with its own original rectangle.
				context.VerbatimBoundsProvider.Bounds = m_Grid.GetRectFromRegion(pProcessedRange.m_OriginalRectangle);
							
				// A null style activates nothing, so the area under it is left unfilled.
				device.ActivateStyles(oFillStyle, null, oFillStyle == null ? null : oFillStyle.m_ImageFiltersStyle);
				
				LinePainter painter = device.Painter;
				
				// Fill all contained rectangles
				int innerRectLength = arrDerivedRects.Count;
				for(int j = 0; j < innerRectLength; j++)
					painter.PaintRectangle(m_Grid.GetRectFromRegion((NRectangle)arrDerivedRects[j]));
			}
			// Restores the device's previous provider so that later layers are not affected.
			device.TextureBoundsProvider = textureBoundsProvider;
		}
		/// <summary>
		/// A transparent fill does not cut away the fills beneath it, so they stay visible through
		/// it. Null does cut them away, so null acts as an explicit clear.
		/// </summary>
		protected override bool StyleOverridesUnderlyingStyles(object style)
		{
			// Check wether the given object is NILStyle
			if(style == null)
				return true;

			// Check wether is NIL style
			if(!(style is NFillStyle))
				return false;

			// check weather it is transparent, and based on this return the result
			NFillStyle fillStyle = (NFillStyle)style;
			// Non-fill styles were already treated as non-overriding above.
			return !fillStyle.IsTransparent();
		}
	}
}
