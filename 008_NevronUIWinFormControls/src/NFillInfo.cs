using System;
using System.Drawing;
using System.Xml.XPath;
using System.ComponentModel;
using System.Drawing.Design;
using System.Drawing.Drawing2D;

using Nevron.UI;
using Nevron.Dom;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A class that defines the fill information for a form element.
	/// </summary>
	public class NFillInfo : NRenderInfo
	{
		#region Fields

		internal FillStyle m_FillStyle;
		internal TextureMode m_TextureMode;
		internal GradientStyle m_GradientStyle;
		internal HatchStyle m_HatchStyle;
		internal float m_GradientAngle;
		internal float m_SigmaFocus;
		internal float m_SigmaScale;
		internal Color m_Gradient1;
		internal Color m_Gradient2;
		internal Blend m_Blend;
		internal ColorBlend m_ColorBlend;
		internal Image m_Texture;
		internal NSegmentedImage m_SegmentedImage;
		internal bool m_RenderCompletedElementPItems;
		[NonSerialized]
		internal Matrix m_Offset;
		[NonSerialized]
		internal Color m_BlendGradient1;
		[NonSerialized]
		internal Color m_BlendGradient2;

		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets the Image to be used when the FillStyle is FillStyle.Texture
		/// </summary>
		[DefaultValue(null)]
		[Description("Gets or sets the Image to be used when the FillStyle is FillStyle.Texture")]
		public Image Texture
		{
			get
			{
				return m_Texture;
			}
			set
			{
				if (m_Texture == value)
					return;

				m_Texture = value;

				NotifyPropertyChange("Texture");
			}
		}
		
		/// <summary>
		/// Gets or sets the style of filling.
		/// </summary>
		[Description("Gets or sets the style of filling.")]
		public FillStyle FillStyle
		{
			get
			{
				return m_FillStyle;
			}
			set
			{
				if (m_FillStyle == value)
					return;

				m_FillStyle = value;

				NotifyPropertyChange("FillStyle");
			}
		}

		/// <summary>
		/// Gets or sets the hatch style to be used when the FillStyle is FillStyle.Hatch.
		/// </summary>
		[Description("Gets or sets the hatch style to be used when the FillStyle is FillStyle.Hatch.")]
		public HatchStyle HatchStyle
		{
			get
			{
				return m_HatchStyle;
			}
			set
			{
				if (m_HatchStyle == value)
					return;

				m_HatchStyle = value;

				NotifyPropertyChange("HatchStyle");
			}		
		}

		/// <summary>
		/// Gets or sets the rendering mode for the texture. Valid when the current fill style is FillStyle.Texture.
		/// </summary>
		[Description("Gets or sets the rendering mode for the texture. Valid when the current fill style is FillStyle.Texture.")]
		public TextureMode TextureMode
		{
			get
			{
				return m_TextureMode;
			}
			set
			{
				if (m_TextureMode == value)
					return;

				m_TextureMode = value;

				NotifyPropertyChange("TextureMode");
			}
		}

		/// <summary>
		/// Gets or sets the style of the gradient. Valid when the current fill style is FillStyle.Gradient.
		/// </summary>
		[Description("Gets or sets the style of the gradient. Valid when the current fill style is FillStyle.Gradient.")]
		public GradientStyle GradientStyle
		{
			get
			{
				return m_GradientStyle;
			}
			set
			{
				if (m_GradientStyle == value)
					return;

				m_GradientStyle = value;

				NotifyPropertyChange("GradientStyle");
			}
		}

		/// <summary>
		/// Gets or sets the angle of the gradient. 
		/// </summary>
		[Description("Gets or sets the angle of the gradient.")]
		public float GradientAngle
		{
			get
			{
				return m_GradientAngle;
			}
			set
			{
				if (m_GradientAngle == value)
					return;

				m_GradientAngle = value;

				NotifyPropertyChange("GradientAngle");
			}
		}

		/// <summary>
		/// Gets or sets the focus of the sigma bell shape applied on the gradient. 
		/// </summary>
		[Description("Gets or sets the focus of the sigma bell shape applied on the gradient.")]
		public float SigmaFocus
		{
			get
			{
				return m_SigmaFocus;
			}
			set
			{
				// Clamped into the range 0 to 1 before the equality check, so out-of-range values
				// that clamp to the current value raise no notification.
				value = Math.Max(0, value);
				value = Math.Min(1, value);

				if (m_SigmaFocus == value)
					return;

				m_SigmaFocus = value;

				NotifyPropertyChange("SigmaFocus");
			}
		}

		/// <summary>
		/// Gets or sets the scale of the sigma bell shape applied on the gradient. 
		/// </summary>
		[Description("Gets or sets the scale of the sigma bell shape applied on the gradient.")]
		public float SigmaScale
		{
			get
			{
				return m_SigmaScale;
			}
			set
			{
				// Clamped into the range 0 to 1, the range accepted by SetSigmaBellShape; an
				// assignment of 5 stores 1.
				value = Math.Max(0, value);
				value = Math.Min(1, value);

				if (m_SigmaScale == value)
					return;

				m_SigmaScale = value;

				NotifyPropertyChange("SigmaScale");
			}
		}

		/// <summary>
		/// Gets or sets a Blend to control the gradient.
		/// </summary>
		[Browsable(false)]
		[DefaultValue(null)]
		public Blend Blend
		{
			get
			{
				return m_Blend;
			}
			set
			{
				// Compared by reference only, so changing the contents of the same Blend instance
				// raises no notification.
				if (m_Blend == value)
					return;

				m_Blend = value;

				NotifyPropertyChange("Blend");
			}
		}

		/// <summary>
		/// Gets or sets a ColorBlend to control the gradient.
		/// </summary>
		[Browsable(false)]
		[DefaultValue(null)]
		public ColorBlend ColorBlend
		{
			get
			{
				return m_ColorBlend;
			}
			set
			{
				if (m_ColorBlend == value)
					return;

				m_ColorBlend = value;

				NotifyPropertyChange("ColorBlend");
			}
		}

		/// <summary>
		/// Gets or sets the first gradient color. This color is also applied as a solid fill if the fill style is Solid.
		/// </summary>
		[Editor(typeof(NColorEditor), typeof(UITypeEditor))]
		public virtual Color Gradient1
		{
			get
			{
				// Color.Empty means unset, and the getter then returns the default from
				// m_BlendGradient1; the setter stores Empty as is, so assigning Color.Empty
				// restores the default.
				if (m_Gradient1 == Color.Empty)
					return m_BlendGradient1;

				return m_Gradient1;
			}
			set
			{
				if (m_Gradient1 == value)
					return;

				m_Gradient1 = value;

				NotifyPropertyChange("Gradient1");
			}
		}

		/// <summary>
		/// Gets or sets the second gradient color.
		/// </summary>
		[Editor(typeof(NColorEditor), typeof(UITypeEditor))]
		public virtual Color Gradient2
		{
			get
			{
				// Same fallback as Gradient1: an Empty stored value yields m_BlendGradient2.
				if (m_Gradient2 == Color.Empty)
					return m_BlendGradient2;

				return m_Gradient2;
			}
			set
			{
				if (m_Gradient2 == value)
					return;

				m_Gradient2 = value;

				NotifyPropertyChange("Gradient2");
			}
		}

		/// <summary>
		/// Accesses the SegmentedImage instance that defines the segmrented image that will be rendered 
		/// if the FillStyle is FillStyle.SegmentedImage.
		/// </summary>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NSegmentedImage SegmentedImage
		{
			get
			{
				return m_SegmentedImage;
			}
		}

		#endregion

		#region Constructors And Initializers

		/// <summary>
		/// Creates a new NFillInfo instance.
		/// </summary>
		public NFillInfo()
		{
			InitializeDefault();
		}

		/// <summary>
		/// Initializes the NFillInfo instance to its default values.
		/// </summary>
		protected override void InitializeDefault()
		{
			base.InitializeDefault();

			// Created once and reused by every texture brush; PerformDispose releases it.
			m_Offset = new Matrix();

			m_FillStyle = this.DefaultFillStyle;
			m_TextureMode = this.DefaultTextureMode;
			m_GradientStyle = this.DefaultGradientStyle;
			m_GradientAngle = this.DefaultGradientAngle;
			m_SigmaFocus = this.DefaultSigmaFocus;
			m_SigmaScale = this.DefaultSigmaScale;
			m_HatchStyle = this.DefaultHatchStyle;
			// Left Empty so the getters fall back to the default colors and
			// ShouldSerializeGradient1 and 2 return false.
			m_Gradient1 = Color.Empty;
			m_Gradient2 = Color.Empty;
			m_BlendGradient1 = this.DefaultGradient1;
			m_BlendGradient2 = this.DefaultGradient2;
			m_Blend = null;
			m_ColorBlend = null;
			m_Texture = null;
			m_SegmentedImage = this.DefaultSegmentedImage;
			// An override of DefaultSegmentedImage may return null, in which case there is nothing
			// to subscribe to.
			if (m_SegmentedImage == null)
				return;

			// Changes inside the segmented image are re-raised as a "SegmentedImage" change on
			// this instance.
			m_SegmentedImage.PropertyChanged += new PropertyChangedEventHandler(OnSegmentedImagePropertyChanged);
		}

		/// <summary>
		/// Performs the actual disposal of the resources used by this instance.
		/// </summary>
		protected override void PerformDispose()
		{
			base.PerformDispose();
		
			m_Offset.Dispose();
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Creaes a brush, defined by this NFillInfo instance.
		/// </summary>
		/// <param name="bounds"></param>
		/// <param name="rounding"></param>
		/// <param name="edges"></param>
		/// <returns>A brush, defined by this NFillInfo instance.</returns>
		public virtual Brush CreateBrush(Rectangle bounds, int rounding, RoundingEdges edges)
		{
			// An empty or negative rectangle yields no brush; callers must accept null.
			if (bounds.Width <= 0 || bounds.Height <= 0)
				return null;

			Brush brush = null;

			Rectangle enlargedBounds = bounds;
			// The gradient rectangle is grown by one pixel on each side; for a 100x20 bounds at
			// (10,10) it becomes 102x22 at (9,9). This keeps the edge pixels from wrapping to the
			// opposite color.
			enlargedBounds.Inflate(1, 1);

			// create the brush
			switch (m_FillStyle)
			{
				case FillStyle.Solid:
					brush = new SolidBrush(this.Color);
					break;
				case FillStyle.Glass:
					brush = CreateGlassBrush(bounds, rounding, edges);
					break;
				case FillStyle.Gel:
					brush = CreateGelBrush(bounds, rounding, edges);
					break;
				case FillStyle.Hatch:
					// Reads the properties, so an unset color takes the Gradient1 and Gradient2
					// fallbacks.
					brush = new HatchBrush(m_HatchStyle, Gradient1, Gradient2);
					break;
				case FillStyle.Gradient:
				{
					LinearGradientBrush gradientBrush = new LinearGradientBrush(enlargedBounds, Gradient1, Gradient2, m_GradientAngle, true);

					switch (m_GradientStyle)
					{
						case GradientStyle.SigmaBell:
							gradientBrush.SetSigmaBellShape(m_SigmaFocus, m_SigmaScale);
							break;
						case GradientStyle.Vista:
							gradientBrush.Blend = NGdiCache.VistaBlend;
							break;
						default:
							// Blend and ColorBlend are used only for styles other than SigmaBell
							// and Vista. When both are set, ColorBlend is assigned last.
							if (m_Blend != null)
								gradientBrush.Blend = m_Blend;
							if (m_ColorBlend != null)
								gradientBrush.InterpolationColors = m_ColorBlend;
							break;
					}

					brush = gradientBrush;
					break;
				}
				case FillStyle.Texture:
					// With no texture the Texture style returns null.
					if (m_Texture != null)
					{
						WrapMode wrapMode = WrapMode.Clamp;
						bool stretch = false;

						switch (m_TextureMode)
						{
							case TextureMode.Center:
								// Centering moves the brush origin to the rectangle centered in
								// bounds; the texture is drawn unscaled.
								bounds = NLayoutHelper.CenterRect(bounds, m_Texture.Size);
								break;
							case TextureMode.Stretch:
								stretch = true;
								break;
							case TextureMode.Tile:
								wrapMode = WrapMode.Tile;
								break;
							case TextureMode.TileFlipX:
								wrapMode = WrapMode.TileFlipX;
								break;
							case TextureMode.TileFlipY:
								wrapMode = WrapMode.TileFlipY;
								break;
							case TextureMode.TileFlipXY:
								wrapMode = WrapMode.TileFlipXY;
								break;
						}

						TextureBrush textureBrush = new TextureBrush(m_Texture, wrapMode);

						// configure the brush transform
						m_Offset.Reset();
						if (stretch)
						{
							// A stretch maps the texture size to bounds; a 50x25 image into a
							// 100x100 rectangle scales by 2 and 4.
							float xScale = (float)bounds.Width / m_Texture.Width;
							float yScale = (float)bounds.Height / m_Texture.Height;
							m_Offset.Scale(xScale, yScale);
						}
						m_Offset.Translate(bounds.X, bounds.Y, MatrixOrder.Append);
						// Assigning Transform gives the brush its own copy, so reusing m_Offset
						// later does not change brushes already returned.
						textureBrush.Transform = m_Offset;

						brush = textureBrush;
					}
					break;
			}

			return brush;
		}

		#endregion

		#region Implementation

		/// <summary>
		/// Creates the GlassBrush.
		/// </summary>
		/// <param name="bounds"></param>
		/// <param name="rounding"></param>
		/// <param name="edges"></param>
		/// <returns></returns>
		internal Brush CreateGlassBrush(Rectangle bounds, int rounding, RoundingEdges edges)
		{
			// construct rounding path
			RectangleF path1Bounds = new RectangleF(0, 0, bounds.Width, bounds.Height);
			// The helper receives rounding by ref and may change it; the value it leaves is used
			// below for the inner inset.
			GraphicsPath glassPath = NPathHelper.CreateRoundedPath(path1Bounds, ref rounding, edges);
			if (glassPath == null)
				return null;

			// create the bitmap
			Bitmap glassBitmap = new Bitmap(bounds.Width, bounds.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			Graphics glassGraphics = Graphics.FromImage(glassBitmap);
			glassGraphics.SmoothingMode = SmoothingMode.AntiAlias;

			Color c1 = this.Gradient1;
			Color c2 = this.Gradient2;


			// draw the edge
			RectangleF enlargedPath1Bounds = path1Bounds;
			enlargedPath1Bounds.Inflate(1, 1);
			LinearGradientBrush largeGlassGradient = new LinearGradientBrush(enlargedPath1Bounds, c1, c2, 90);
			largeGlassGradient.Blend = NGdiCache.GlassBlend;
			glassGraphics.FillPath(largeGlassGradient, glassPath);

			// construct the 2. path
			float deltaWidth = Math.Max(5, rounding / 2f);
			float width = path1Bounds.Width - 2 * deltaWidth;
			float height = (2 * path1Bounds.Height) / 5;
			float left = path1Bounds.Left + deltaWidth;
			float top = path1Bounds.Top + 5;
			RectangleF path2Bounds = new RectangleF(left, top, width, height);
			GraphicsPath glassInnerPath = NPathHelper.CreateRoundedPath(path2Bounds, ref rounding, edges);

			if (glassInnerPath != null)
			{
				// The edge brush is released only when an inner path exists; otherwise the same
				// brush is disposed at the end.
				largeGlassGradient.Dispose();

				// draw the inner path
				path2Bounds.Inflate(1, 1);
				// The colors are reversed relative to the edge fill, with a sigma bell peaking at
				// the bottom.
				largeGlassGradient = new LinearGradientBrush(path2Bounds, c2, c1, 90);
				largeGlassGradient.SetSigmaBellShape(1);
				glassGraphics.FillPath(largeGlassGradient, glassInnerPath);
			}

			// create the final brush
			TextureBrush brush = new TextureBrush(glassBitmap, WrapMode.Clamp);
			Matrix translate = new Matrix();
			translate.Translate(bounds.X, bounds.Y);
			brush.Transform = translate;

			//dispose of all the unmanaged resources
			glassGraphics.Dispose();
			glassBitmap.Dispose();
			largeGlassGradient.Dispose();
			translate.Dispose();

			return brush;
		}

		/// <summary>
		/// Creates the GelBrush.
		/// </summary>
		/// <param name="bounds"></param>
		/// <param name="rounding"></param>
		/// <param name="edges"></param>
		/// <returns></returns>
		internal Brush CreateGelBrush(Rectangle bounds, int rounding, RoundingEdges edges)
		{
			// construct rounding path
			RectangleF path1Bounds = new RectangleF(0, 0, bounds.Width, bounds.Height);
			GraphicsPath glassPath = NPathHelper.CreateRoundedPath(path1Bounds, ref rounding, edges);
			if (glassPath == null)
				return null;

			Color c1 = this.Gradient1;
			Color c2 = this.Gradient2;

			// create the bitmap
			Bitmap glassBitmap = new Bitmap(bounds.Width, bounds.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			Graphics glassGraphics = Graphics.FromImage(glassBitmap);
			glassGraphics.SmoothingMode = SmoothingMode.AntiAlias;

			// draw the edge
			SolidBrush glassSolidBrush = NGdiCache.SharedBrush;
			glassSolidBrush.Color = c1;
			glassGraphics.FillPath(glassSolidBrush, glassPath);
			glassPath.Dispose();

			// construct the 1. inner path
			RectangleF innerPathBounds = new RectangleF(path1Bounds.Left + 5, path1Bounds.Top + path1Bounds.Height / 3, path1Bounds.Width - 10, path1Bounds.Height);
			PathGradientBrush pathRadialBrush = null;
			GraphicsPath glassInnerPath = NPathHelper.CreateRoundedPath(innerPathBounds, ref rounding, edges);

			if (glassInnerPath != null)
			{
				// The horizontal focus shrinks by the rounding on both sides: width 100 with
				// rounding 4 gives 0.92.
				float xScale = (path1Bounds.Width - 2 * rounding) / path1Bounds.Width;

				pathRadialBrush = new PathGradientBrush(glassInnerPath);
				pathRadialBrush.CenterColor = Color.FromArgb(100, c2);
				pathRadialBrush.SurroundColors = new Color[] {Color.Transparent};
				pathRadialBrush.FocusScales = new PointF(xScale, 0.2f);
				pathRadialBrush.CenterPoint = new PointF(innerPathBounds.Left + innerPathBounds.Width / 2, innerPathBounds.Top + innerPathBounds.Height / 3);
			
				// draw the brush
				glassGraphics.FillPath(pathRadialBrush, glassInnerPath);

				// dispose of resources
				glassInnerPath.Dispose();
				pathRadialBrush.Dispose();

				// construct the 2. path
				innerPathBounds = new RectangleF(path1Bounds.Left + 5, path1Bounds.Top, path1Bounds.Width - 10, path1Bounds.Height / 2);
				glassInnerPath = NPathHelper.CreateRoundedPath(innerPathBounds, ref rounding, edges);
				
				pathRadialBrush = new PathGradientBrush(glassInnerPath);
				pathRadialBrush.CenterColor = Color.FromArgb(150, c2);
				pathRadialBrush.SurroundColors = new Color[] {Color.Transparent};
				pathRadialBrush.FocusScales = new PointF(xScale, 0.1f);

				pathRadialBrush.CenterPoint = new PointF(innerPathBounds.Left + innerPathBounds.Width / 2, innerPathBounds.Top + innerPathBounds.Height / 2);
			
				// draw the path
				glassGraphics.FillPath(pathRadialBrush, glassInnerPath);
				glassInnerPath.Dispose();
			}

			// create the final brush
			TextureBrush brush = new TextureBrush(glassBitmap, WrapMode.Clamp);
			Matrix translate = new Matrix();
			translate.Translate(bounds.X, bounds.Y);
			brush.Transform = translate;

			//dispose of all the unmanaged resources
			glassGraphics.Dispose();
			glassBitmap.Dispose();
			// pathRadialBrush still holds the second gradient brush here; the first was already
			// disposed.
			if (pathRadialBrush != null)
				pathRadialBrush.Dispose();
			translate.Dispose();

			return brush;
		}

		#endregion

		#region Overridens

		/// <summary>
		/// Gets the default fill style.
		/// </summary>
		protected virtual FillStyle DefaultFillStyle
		{
			get
			{
				return FillStyle.Gradient;
			}
		}

		/// <summary>
		/// Gets the default texture mode.
		/// </summary>
		protected virtual TextureMode DefaultTextureMode
		{
			get
			{
				return TextureMode.Normal;
			}
		}

		/// <summary>
		/// Gets the default gradient style.
		/// </summary>
		protected virtual GradientStyle DefaultGradientStyle
		{
			get
			{
				return GradientStyle.Normal;
			}
		}

		/// <summary>
		/// Gets the default gradient angle.
		/// </summary>
		protected virtual float DefaultGradientAngle
		{
			get
			{
				return 90;
			}
		}

		/// <summary>
		/// Gets the default sigma bell focus.
		/// </summary>
		protected virtual float DefaultSigmaFocus
		{
			get
			{
				return 0.5f;
			}
		}

		/// <summary>
		/// Gets the default sigma bell scale.
		/// </summary>
		protected virtual float DefaultSigmaScale
		{
			get
			{
				return 1.0f;
			}
		}

		/// <summary>
		/// Gets the default gradient first color.
		/// </summary>
		protected virtual Color DefaultGradient1
		{
			get
			{
				return SystemColors.ControlLightLight;
			}
		}

		/// <summary>
		/// Gets the default gradient second color.
		/// </summary>
		protected virtual Color DefaultGradient2
		{
			get
			{
				return SystemColors.Control;
			}
		}

		/// <summary>
		/// Gets the default value of the SegmentedImage property.
		/// </summary>
		protected virtual NSegmentedImage DefaultSegmentedImage
		{
			get
			{
				return new NSegmentedImage();
			}
		}

		/// <summary>
		/// Gets the default hatch style.
		/// </summary>
		protected virtual HatchStyle DefaultHatchStyle
		{
			get
			{
				return HatchStyle.HorizontalBrick;
			}
		}

		/// <summary>
		/// Determines whether the FillStyle property should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeFillStyle()
		{
			return m_FillStyle != this.DefaultFillStyle;
		}

		/// <summary>
		/// Determines whether the HatchStyle property should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeHatchStyle()
		{
			return m_HatchStyle != this.DefaultHatchStyle;
		}

		/// <summary>
		/// Determines whether the TextureMode property should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeTextureMode()
		{
			return m_TextureMode != this.DefaultTextureMode;
		}

		/// <summary>
		/// Determines whether the GradientStyle property should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeGradientStyle()
		{
			return m_GradientStyle != this.DefaultGradientStyle;
		}

		/// <summary>
		/// Determines whether the GradientAngle property should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeGradientAngle()
		{
			return m_GradientAngle != this.DefaultGradientAngle;
		}

		/// <summary>
		/// Determines whether the SigmaFocus property should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeSigmaFocus()
		{
			return m_SigmaFocus != this.DefaultSigmaFocus;
		}

		/// <summary>
		/// Determines whether the SigmaScale property should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeSigmaScale()
		{
			return m_SigmaScale != this.DefaultSigmaScale;
		}

		/// <summary>
		/// Determines whether the Gradient1 property should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeGradient1()
		{
			// Unlike the other properties, the colors are saved only when set explicitly, not when
			// they differ from a default.
			return m_Gradient1 != Color.Empty;
		}

		/// <summary>
		/// Determines whether the Gradient2 property should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeGradient2()
		{
			return m_Gradient2 != Color.Empty;
		}

		/// <summary>
		/// Determines whether the SegmentedImage property should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeSegmentedImage()
		{
			return NUISystem.ShouldSerializeObject(m_SegmentedImage);
		}

		/// <summary>
		/// Called when the SegmengedImage instance has changed.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		protected virtual void OnSegmentedImagePropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			// notify all listeners
			NotifyPropertyChange("SegmentedImage");
		}

		#endregion
	}
}
