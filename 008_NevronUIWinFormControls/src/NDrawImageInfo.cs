using System;
using System.ComponentModel;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	#region NDrawImageInfo
	/// <summary>
	/// Encapsulates all options used for drawing images.
	/// </summary>
	[Serializable]
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public partial class NDrawImageInfo
	{
		#region Constructors

		public NDrawImageInfo()
		{
			// These defaults must match the DefaultValue attributes on the properties, or the
			// designer will serialize values that never changed.
			m_DrawMode = ImageDrawMode.Stretch;
			m_Alpha = 1.0f;
			m_Reserved = false;
			m_Disabled = false;
			m_Shadow = false;
			m_DestRect = Rectangle.Empty;
			m_SrcRect = Rectangle.Empty;
			m_Image = null;
		}
		/// <summary>
		/// Overwrites this instance with the field values of the given options, so both end up
		/// describing the same drawing.
		/// </summary>
		public void Copy(NDrawImageInfo options)
		{
			NUISystem.CopyFields(options, this);
		}

		#endregion

		#region Overrides

		/// <summary>
		/// Returns a string representation of this object.
		/// </summary>
		/// <returns>The name of this object.</returns>
		public override string ToString()
		{
			return "DrawImage Options";
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets a DrawImageOptions instance.
		/// </summary>
		[Browsable(false)]
		public static NDrawImageInfo Default
		{
			get
			{
				// A new instance on every call, so callers can change the result without affecting
				// any other caller.
				return new NDrawImageInfo();
			}
		}

		/// <summary>
		/// Gets or sets a value indicating how the image will be drawn.
		/// </summary>
		[Category("Nevron.ImageInfo")]
		[DefaultValue(ImageDrawMode.Stretch)]
		[Description("Gets or sets a value indicating how the image will be drawn.")]
		public ImageDrawMode DrawMode
		{
			get
			{
				return m_DrawMode;
			}
			set
			{
				m_DrawMode = value;
			}
		}
		/// <summary>
		/// Gets or sets a value between 0 and 1 indicating the alpha transparency of the image.
		/// </summary>
		[DefaultValue(1.0f)]
		[Category("Nevron.ImageInfo")]
		[Description("Gets or sets a value between 0 and 1 indicating the alpha transparency of the image.")]
		public float Alpha
		{
			get
			{
				return m_Alpha;
			}
			set
			{
				// Clamps the value into 0..1 instead of rejecting it: setting 1.5 stores 1 and
				// setting -0.2 stores 0.
				value = Math.Max(0, value);
				value = Math.Min(1, value);

				m_Alpha = value;
			}
		}
		/// <summary>
		/// Gets or sets destination rectangle.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public Rectangle DestinationRect
		{
			get
			{
				return m_DestRect;
			}
			set
			{
				m_DestRect = value;
			}
		}
		/// <summary>
		/// Gets or sets source rectangle.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public Rectangle SourceRect
		{
			get
			{
				return m_SrcRect;
			}
			set
			{
				m_SrcRect = value;
			}
		}
		/// <summary>
		/// Gets or sets an Image object.
		/// </summary>
		[Category("Nevron.ImageInfo")]
		[DefaultValue(null)]
		[Description("Gets or sets the image to draw.")]
		public Image Image
		{
			get
			{
				return m_Image;
			}
			set
			{
				m_Image = value;
			}
		}
		/// <summary>
		/// Gets or sets a value indicating whether the image will be drawn disabled.
		/// </summary>
		[Category("Nevron.ImageInfo")]
		[DefaultValue(false)]
		[Description("Gets or sets a value indicating whether the image will be drawn disabled.")]
		public bool Disabled
		{
			get
			{
				return m_Disabled;
			}
			set
			{
				m_Disabled = value;
			}
		}
		/// <summary>
		/// Gets or sets a value indicating whether an image shadow will be simulated.
		/// </summary>
		[Category("Nevron.ImageInfo")]
		[DefaultValue(false)]
		[Description("Gets or sets a value indicating whether an image shadow will be simulated.")]
		public bool Shadow
		{
			get
			{
				return m_Shadow;
			}
			set
			{
				m_Shadow = value;
			}
		}

		#endregion

		#region Fields

		internal ImageDrawMode m_DrawMode;
		internal float m_Alpha;
		internal bool m_Reserved;
		/// <summary>A disabled image is drawn in gray scale.</summary>
		internal bool m_Disabled;
		internal bool m_Shadow;
		internal Image m_Image;
		/// <summary>
		/// The rectangles are not serialized, so after deserialization they are Rectangle.Empty
		/// again and must be set before each draw.
		/// </summary>
		[NonSerialized]
		internal Rectangle m_DestRect;
		[NonSerialized]
		internal Rectangle m_SrcRect;
		#endregion
	}
	#endregion
}
