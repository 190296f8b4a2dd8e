using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;

using Nevron.UI;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
    /// <summary>
    /// This is a default decorator that draws background and border on a control.
    /// </summary>
	[LicenseProvider(typeof(DecoratorLicenseProvider)),
    ToolboxBitmap(typeof(NDecorator), "Resources.ToolboxBitmaps.NDecorator.bmp")]
	public class NDecorator : NDecoratorBase
	{
        #region Fields

        /// <summary>
        /// Both are created in InitializeDefault rather than the constructor. Their changes are
        /// routed to OnLayoutPropertyChanged.
        /// </summary>
        internal NFillInfo FillSettings;
        internal NStrokeInfo StrokeSettings;

        #endregion

        #region Constructors

        /// <summary>
        /// Default constructor.
        /// </summary>
        public NDecorator()
		{
        }

        #endregion
        
        #region Public Overridables

        /// <summary>
        /// Gets the display rectangle for the decorator.
        /// </summary>
        public override Rectangle DisplayRectangle
        {
            get
            {
                Rectangle displayRect = base.DisplayRectangle;
				                
                // Stroke is always part of an edge
                int cornerRadius = (int)StrokeSettings.CornerRadius;
                // The radius is passed by ref, so the inset below uses whatever value
                // ClampRounding leaves, not the raw setting.
                NPathHelper.ClampRounding(displayRect, ref cornerRadius);
                
                // For example, a radius of 10 with a visible stroke of width 3 gives an inset of 5
                // + Ceiling(1.5) = 7 per side. A 100x50 rectangle becomes 86x36, then 87x37.
                int edgeOffset = cornerRadius / 2;

                // Stroke consumes space from the display rect
				if(StrokeSettings.Visible) 
				{
					edgeOffset += (int)Math.Ceiling(StrokeSettings.Width/2);
				}

                displayRect.Inflate(-edgeOffset, -edgeOffset);
				// Inflate trims every side. The extra pixel is added back only to width and
				// height, so X and Y keep the full inset.
				displayRect.Width += 1;
				displayRect.Height += 1;

                return displayRect;
            }
        }

		/// <summary>
		/// Calculates the preferred size based on the current settings
		/// </summary>
		public override Size CalculatePreferredSize()
		{
			Size preferredSize = base.CalculatePreferredSize();

            int cornerRadius = (int)StrokeSettings.CornerRadius;
			// Unlike DisplayRectangle, the full radius and full stroke width are used. The sum is
			// added once to each dimension, not per side. For example, radius 4 and stroke width 2
			// add 7.
			int edgeOffset = cornerRadius + 1;

			// Stroke is always part of an edge
			if(StrokeSettings.Visible) 
			{
				edgeOffset += (int)Math.Ceiling(StrokeSettings.Width);
			}

			preferredSize.Width += edgeOffset;
			preferredSize.Height += edgeOffset;

			return preferredSize;
		}
        
        #endregion

        #region Public Overridables

        /// <summary>
        /// Initializes the default values for the decorator
        /// </summary>
        protected override void InitializeDefault()
		{
			base.InitializeDefault ();

			// Fill 
			FillSettings = new NFillInfo();
			FillSettings.PropertyChanged += new NPropertyChangedEventHandler(this.OnLayoutPropertyChanged);

			// Stroke 
			StrokeSettings = new NStrokeInfo();
			StrokeSettings.PropertyChanged += new NPropertyChangedEventHandler(this.OnLayoutPropertyChanged);
		}
        
		#endregion

        
        
		#region Rendering Code

        /// <summary>
		/// Renders the content of the control.
		/// </summary>
		/// <param name="g">Graphics object to render on.</param>
		protected override void DoPaint(Graphics g)
		{
			// Without a render path there is nothing to fill or stroke.
			if(this.RenderPath == null)
			{
				return;
			}

			// Fill is drawn before stroke so the stroke is painted over the fill's edge.
			if(FillSettings.Visible) 
			{
				RenderFilling(g);
			}

			if(StrokeSettings.Visible) 
			{
				RenderStroke(g);
			}
		}

        /// <summary>
        /// Gets the rectangle that will be used for rendering.
        /// </summary>
        protected override Rectangle GetRenderRect()
        {
            Rectangle rect = base.GetRenderRect();

			// A hidden stroke or a stroke of width 1 leaves the rectangle unchanged, and only
			// Outset alignment shrinks it.
			if(!StrokeSettings.Visible || StrokeSettings.Width == 1)
			{
				return rect;
			}

			PenAlignment penAlignment = StrokeSettings.Alignment;

			// For outset strokes, shrink the rect by half the width, so that the stroke fits in the display rect
			if(penAlignment == PenAlignment.Outset)
			{
				// Math.Round uses banker's rounding here. Width 5 gives Round(2.5) = 2, and width
				// 3 also gives 2.
				int widthOffset = (int)Math.Round(StrokeSettings.Width/2);
				rect.Inflate(-widthOffset, -widthOffset);
			}

			return rect;
        }

        /// <summary>
        /// Returns the render path, used for the stroke and filling
        /// </summary>
        protected override GraphicsPath GetRenderPath()
        {
            int cornerRadius = (int)StrokeSettings.CornerRadius;
            // The adjusted radius from the ref call is discarded. The same path is used for both
            // filling and stroke.
            return NPathHelper.CreateRoundedPath(this.RenderRect, ref cornerRadius, StrokeSettings.m_Edges);
        }

		/// <summary>
        /// Updates the decorator from the specified palette.
        /// </summary>
		protected override void UpdateFromPalette(NPalette palette)
		{
			base.UpdateFromPalette (palette);
			// Colors are reassigned on every palette update, replacing any values set on FillInfo
			// or StrokeInfo before it.
			InitDefaultColors();
		}

		/// <summary>
		/// Renders the filling for a simple graphics path
		/// </summary>
		/// <param name="g">Graphics objects to be drawn to</param>
		protected virtual void RenderFilling(Graphics g)
		{
			Rectangle renderRect = this.RenderRect;

			// A segmented image is painted into the rectangle directly. It ignores the rounded
			// render path and never creates a brush.
			if(FillSettings.m_FillStyle == FillStyle.SegmentedImage)
			{
				FillSettings.m_SegmentedImage.Paint(g, renderRect, ImageSegment.All);
				return;
			} 
			
			// The brush receives the same radius and edges as the render path. A null brush means
			// nothing is filled.
			Brush fillBrush = FillSettings.CreateBrush(renderRect, (int)StrokeSettings.CornerRadius, StrokeSettings.m_Edges);

			if(fillBrush == null)
			{
				return;
			}

			g.FillPath(fillBrush, this.RenderPath);
			fillBrush.Dispose();
		}

		/// <summary>
		/// Renders the stroke for a simple graphics path
		/// </summary>
		/// <param name="g">Graphics objects to be drawn to</param>
		protected virtual void RenderStroke(Graphics g)
		{
			Rectangle renderRect = this.RenderRect;

			// A null pen means no stroke is drawn.
			Pen strokePen = StrokeSettings.CreatePen(renderRect);
			if(strokePen == null)
				return;

			g.DrawPath(strokePen, this.RenderPath);

			strokePen.Dispose();
		}

		/// <summary>
		/// Initialize colors for all styles
		/// </summary>
		protected virtual void InitDefaultColors()
		{
			// Fill Info
			FillSettings.FillColor = m_Palette.m_ColorTable.m_Control.Color; 
			FillSettings.HatchColor = m_Palette.m_ColorTable.m_Border.Color; 
			FillSettings.GradientColor = m_Palette.m_ColorTable.Shadow.Color; 

			// Outset Info
			StrokeSettings.FillColor = m_Palette.m_ColorTable.Outset.Color; 
			StrokeSettings.HatchColor = m_Palette.m_ColorTable.Outset.Light; 
			StrokeSettings.GradientColor = m_Palette.m_ColorTable.Outset.Color;
		}
        
		#endregion

        #region Serialization

        /// <summary>
        /// Determines if the fill info should be serialized
        /// </summary>
        protected virtual bool ShouldSerializeFillInfo()
        {
            return NUISystem.ShouldSerializeObject(FillSettings);
        }
        /// <summary>
        /// Determines if the stroke info should be serialized
        /// </summary>
        protected virtual bool ShouldSerializeStrokeInfo()
        {
            return NUISystem.ShouldSerializeObject(StrokeSettings);
        }
        #endregion 

		#region Public Properties

        /// <summary>
        /// Gets the fill information.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public NFillInfo FillInfo
        {
            get { return FillSettings; }
        }
        /// <summary>
        /// Gets the stroke information.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NStrokeInfo StrokeInfo
        {
            get { return StrokeSettings; }
        }

		#endregion
	}
}
