/*
 * Describes a shadow by its x and y offsets, style and blur color, and turns those settings into a
 * path gradient brush for a given shape and bounds. Defaults come from overridable properties,
 * which InitializeDefault copies into the fields and the ShouldSerialize methods compare against,
 * so a subclass that changes a default changes both the reset values and what the designer
 * persists. Each property setter ignores an unchanged value and otherwise stores it and raises
 * NotifyPropertyChange with the property's name.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using Nevron.UI.WinForm.Editors; 

namespace Nevron.UI.WinForm.Controls
{
	#region NShadowInfo
	public class NShadowInfo : NRenderInfo
    {
        #region Constructors
        public NShadowInfo()
        {
        }
        #endregion

        #region Public Members

        /// <summary>
        /// Builds a brush whose center color is the shadow Color, fading to BlurColor at the path's
        /// edge. The caller owns the returned brush and must dispose it.
        /// </summary>
        public virtual PathGradientBrush CreateShadowBrush(GraphicsPath path, Rectangle r)
		{
			// Calculate focus scale x and y
			float xScale = 1f - (float)(Math.Abs(m_ShadowOffsetX) * 2) / r.Width;
			float yScale = 1f - (float)(Math.Abs(m_ShadowOffsetY) * 2) / r.Height;
			// Create the brush
			PathGradientBrush brush = new PathGradientBrush(path);
			PointF	center = Point.Empty;
			// Keep the gradient in the external part of the rectangle
			center.X = m_ShadowOffsetX < 0 ? r.Width : 0;
			center.Y = m_ShadowOffsetY < 0 ? r.Height : 0;
            brush.CenterPoint = center;
            brush.CenterColor = Color;
            brush.FocusScales = new PointF(xScale, yScale);
            brush.SurroundColors = new Color[] { m_ShadowBlurColor };
            
			return brush;
		}

        /// <summary>
        /// Runs the base defaults first, then resets the four shadow fields without raising change
        /// notifications.
        /// </summary>
        protected override void InitializeDefault()
        {
            base.InitializeDefault();

            m_ShadowBlurColor = DefaultTransparentColor;
            m_ShadowOffsetX   = DefaultOffsetX;
            m_ShadowOffsetY   = DefaultOffsetY;
            m_ShadowStyle     = DefaultShadowStyle;
        }
		
		#endregion

        #region Protected Members
        /// <summary>
        /// Subclasses override these defaults. ShouldSerialize and BlurColor's Empty handling read
        /// the same values, so all three stay consistent.
        /// </summary>
        protected virtual Color DefaultTransparentColor
        {
            get { return Color.Transparent; }
        }
        protected virtual int DefaultOffsetX
        {
            get { return 5; }
        }
        protected virtual int DefaultOffsetY
        {
            get { return 5; }
        }
        protected virtual ShadowStyle DefaultShadowStyle
        {
            get { return ShadowStyle.LinearBlur; }
        }
        #endregion

        #region Public Properties
        [Description("Gets or sets the x-offset for the shadow.")]
		public int OffsetX
        {
            get
            {
                return m_ShadowOffsetX;
            }
            set 
            {
                if (m_ShadowOffsetX == value)
                    return;

                m_ShadowOffsetX = value;
                NotifyPropertyChange("OffsetX");
            }
        }
        [Description("Gets or sets the y-offset for the shadow.")]
		public int OffsetY
        {
            get
            {
                return m_ShadowOffsetY;
            }
            set
            {
                if (m_ShadowOffsetY == value)
                    return;

                m_ShadowOffsetY = value;
                NotifyPropertyChange("OffsetY");
            }
        }
        [Description("Gets or sets the style of the shadow.")]
		public ShadowStyle Style
		{
			get
			{
				return m_ShadowStyle;
			}
			set
			{
                if (m_ShadowStyle == value)
                    return;

				m_ShadowStyle = value;
                NotifyPropertyChange("Style");
			}
		}
        [Editor(typeof(NColorEditor), typeof(UITypeEditor))]
		public Color BlurColor
        {
            get
            {
                return m_ShadowBlurColor;
            }
            set
            {
                if (m_ShadowBlurColor == value)
                    return;
                // Color.Empty is never stored; it becomes the default transparent color, so
                // ShouldSerializeBlurColor treats it as the default.
                if (value == Color.Empty)
                    value = DefaultTransparentColor;
                m_ShadowBlurColor = value;
                NotifyPropertyChange("BlurColor");
            }
        }
        #endregion

        #region Component Designer Methods

        #region ShouldSerialize
        /// <summary>
        /// The designer writes a property only when it differs from its overridable default.
        /// </summary>
        protected virtual bool ShouldSerializeOffsetX()
        {
            return m_ShadowOffsetX != DefaultOffsetX;
        }
        protected virtual bool ShouldSerializeOffsetY()
        {
            return m_ShadowOffsetY != DefaultOffsetY;
        }
        protected virtual bool ShouldSerializeStyle()
        {
            return m_ShadowStyle != DefaultShadowStyle;
        }
        protected virtual bool ShouldSerializeBlurColor()
        {
            return m_ShadowBlurColor != DefaultTransparentColor;
        }
        #endregion

        #endregion

        #region Fields
        internal Color m_ShadowBlurColor;
        internal int m_ShadowOffsetX;
        internal int m_ShadowOffsetY;
        internal ShadowStyle m_ShadowStyle;
        #endregion
    }
	#endregion
}
