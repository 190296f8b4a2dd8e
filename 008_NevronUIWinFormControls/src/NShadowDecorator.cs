using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;

using Nevron.UI;
using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// This is a default decorator that draws a shadow border on a control.
    /// </summary>
	[LicenseProvider(typeof(DecoratorLicenseProvider)),
    ToolboxBitmap(typeof(NShadowDecorator), "Resources.ToolboxBitmaps.NShadowDecorator.bmp")]
	public class NShadowDecorator : NDecorator
	{
        #region Fields

        /// <summary>
        /// Created in InitializeDefault, and changes are routed to OnLayoutPropertyChanged.
        /// </summary>
        internal NShadowInfo ShadowSettings;

        #endregion

        #region Constructors

        /// <summary>
        /// Default constructor.
        /// </summary>
		public NShadowDecorator()
		{
        }

        #endregion

        #region Calculate Preferred Size

        /// <summary>
        /// Calculates the preferred size based on the current settings.
        /// </summary>
        /// <returns>The preferred size.</returns>
        public override Size CalculatePreferredSize ()
		{
			Size preferredSize = base.CalculatePreferredSize ();

			// Shadow info might be visible
            if (ShadowSettings.Visible)
            {
				// Add the shadow offsets
                preferredSize.Width += ShadowSettings.OffsetX;
                // The offsets are added as signed values, so a negative offset lowers the
                // preferred size.
                preferredSize.Height += ShadowSettings.OffsetY;
            }

			return preferredSize;
		}

        #endregion 
		
		#region Rendering Code

        /// <summary>
        /// Initializes the default values for the decorator.
        /// </summary>
        protected override void InitializeDefault()
        {
            base.InitializeDefault();

            // Shadow 
            ShadowSettings = new NShadowInfo();
            ShadowSettings.PropertyChanged += new NPropertyChangedEventHandler(this.OnLayoutPropertyChanged);
        }
		
		/// <summary>
        /// Gets the render rectangle.
        /// </summary>
        protected override Rectangle GetRenderRect()
        {
            Rectangle rect = base.GetRenderRect ();

			// Offset the display rect, so only the needed area of the shadow is drawn
			if(ShadowSettings.Visible)
			{
				// The shape shrinks by the absolute offsets to leave room for the shadow. A
				// negative offset also moves it right or down so the shadow can extend left or up.
				// For example, an X offset of -4 takes 4 from the width and adds 3 to X.
				int shadowOffsetX = Math.Abs(ShadowSettings.OffsetX);
				int shadowOffsetY = Math.Abs(ShadowSettings.OffsetY);

				rect.Width -= shadowOffsetX;
				rect.Height -= shadowOffsetY;

				if(ShadowSettings.OffsetX < 0)
				{
					rect.X += shadowOffsetX - 1;
				}

				if(ShadowSettings.OffsetY < 0)
				{
					rect.Y += shadowOffsetY - 1;
				}
			}

			return rect;
        }

        /// <summary>
		/// Renders the content of the control.
		/// </summary>
		/// <param name="g">Graphics object to render on.</param>
		protected override void DoPaint(Graphics g)
		{
			// Without a shadow only the base content is rendered
			if(!ShadowSettings.Visible)
			{
				base.DoPaint(g);
				return;
			}

			// Get render rectangle
			Rectangle bounds = this.RenderRect;
			
			int shadowX = ShadowSettings.OffsetX;
			int shadowY = ShadowSettings.OffsetY;

			// Adjust for pen offset
			if(StrokeSettings.Visible && StrokeSettings.Width > 1)
			{
				// This widens the offset away from zero. Width 4 with offset 3 gives Floor(1.5) =
				// 1, so the offset becomes 4. An offset of 0 is treated as positive.
				int directionAdjust = (int)Math.Floor((StrokeSettings.Width-1)/2);
				shadowX = shadowX < 0 ? shadowX - directionAdjust : shadowX + directionAdjust;
				shadowY = shadowY < 0 ? shadowY - directionAdjust : shadowY + directionAdjust;
			}

			// transform path matrix for the shadow offset
			Matrix transform = new Matrix();
            // The shared render path is moved in place, and must be moved back before base.DoPaint
            // draws the fill and stroke.
            transform.Translate(shadowX, shadowY, MatrixOrder.Prepend);
			this.RenderPath.Transform(transform);

			// Create brush for the shadow
			Brush shadowBrush;
			switch (ShadowSettings.m_ShadowStyle)
			{
				case ShadowStyle.LinearBlur:
					// The blur brush is built from the shifted path but the unshifted bounds.
					shadowBrush = ShadowSettings.CreateShadowBrush(this.RenderPath, bounds);
					break;
				// Solid Shadow
				default:
					shadowBrush = new SolidBrush(ShadowSettings.Color);
					break;
			}

			// Draw the shadow
			g.FillPath(shadowBrush, this.RenderPath);

			shadowBrush.Dispose();

			// Transform path back to the original transform matrix
			transform.Invert();
			this.RenderPath.Transform(transform);

			// Reset the clipping
			g.ResetClip();
			// Any clip on g is cleared before the base content is painted.
			transform.Dispose();

			// Painted last so the shape covers the shadow.
			base.DoPaint(g);
		}

		/// <summary>
        /// Updates the decorator from the specified palette.
        /// </summary>
		protected override void UpdateFromPalette(NPalette palette)
		{
			base.UpdateFromPalette (palette);

			// Only update the shadow color
			ShadowSettings.FillColor = m_Palette.m_ColorTable.Outset.Color;
		}
		#endregion

        #region Properties
        /// <summary>
        /// Gets the shadow information.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public NShadowInfo ShadowInfo
        {
            get 
            {
                return ShadowSettings;
            }
        }
        #endregion

        #region Serialization

        /// <summary>
        /// Determines if the shadow info should be serialized
        /// </summary>
        protected virtual bool ShouldSerializeShadowInfo()
        {
            return NUISystem.ShouldSerializeObject(ShadowSettings);
        }
        #endregion 
	}
}
