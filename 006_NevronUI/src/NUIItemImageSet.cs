using System.Drawing;
using System.ComponentModel;
using System.Security.Permissions;
using Nevron.Dom;
using Nevron.UI;


namespace Nevron.UI
{
	#region NUIItemImageSet Class
	/// <summary>
	/// 	<para>Provides a set of images to choose from when displaying images on various UI 
	/// items like NUITabItems, NUIButtons, NUIRadioButtons and etc. This class can be used when 
	/// the same object class is used to display several images, depending on its sate.</para>
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class NUIItemImageSet : NDisposableObject
	{	
		#region Constructors

		/// <summary>
		/// Constructor.
		/// </summary>
		public NUIItemImageSet()
		{
			m_NormalImage		= null;
			m_InactiveImage		= null;
			m_HotImage			= null;
			m_PressedImage		= null;
			m_DisabledImage		= null;
		}

		#endregion
		
		#region Dispose
		/// <summary>
		///  Performs cleanup.
		/// </summary>
		protected override void PerformDispose()
		{
			// Images held by the set are disposed with it, so one image instance should not be
			// shared between sets.
			base.PerformDispose ();
			
			// Disposes all images
			if (m_NormalImage != null)
				m_NormalImage.Dispose();
			
			if (m_InactiveImage != null)
				m_InactiveImage.Dispose();
			
			if (m_HotImage != null)
				m_HotImage.Dispose();
			
			if (m_PressedImage != null)
				m_PressedImage.Dispose();
			
			if (m_DisabledImage != null)
				m_DisabledImage.Dispose();
		}
		#endregion

		#region Public Properties
	
		/// <summary>
		/// Initializes the object.
		/// </summary>
		protected override void InitializeDefault()
		{
			// An empty ImageStripSize means ImageStripSize must be set before ImageStrip can cut
			// anything.
			base.InitializeDefault();

			// Set the default value for ImageStripSize
			m_ImageStripSize = System.Drawing.Size.Empty;
		}

		/// <summary>
		/// Gets or sets the image to be displayed when the button is in Normal state.
		/// </summary>
		[
		Description("Gets or sets the image to be displayed when the button is in Normal state."),
		DefaultValue(null)
		]
		public Image NormalImage
		{
			get
			{
				return m_NormalImage;
			}
			set
			{
				m_NormalImage = value;
			}
		}

		/// <summary>
		/// Gets or sets the image to be displayed when frame where the button resides is in Inactive state.
		/// </summary>
		[
		Description("Gets or sets the image to be displayed when frame where the button resides is in Inactive state."),
		DefaultValue(null)		
		]
		public Image InactiveImage
		{
			get
			{
				return m_InactiveImage;
			}
			set
			{
				m_InactiveImage = value;
			}
		}

		/// <summary>
		/// Gets or sets the image to be displayed when the button is in Hot state.
		/// </summary>
		[
		Description("Gets or sets the image to be displayed when the button is in Hot state."),
		DefaultValue(null)
		]
		public Image HotImage
		{
			get
			{
				return m_HotImage;
			}
			set
			{
				m_HotImage = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the image to be displayed when the button is in Pressed state.
		/// </summary>
		[
		Description("Gets or sets the image to be displayed when the button is in Pressed state."),
		DefaultValue(null)
		]
		public Image PressedImage
		{
			get
			{
				return m_PressedImage;
			}
			set
			{
				m_PressedImage = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the image to be displayed when the button is disabled state.
		/// </summary>
		[
		Description("Gets or sets the image to be displayed when the button is disabled state."),
		DefaultValue(null)
		]
		public Image DisabledImage
		{
			get
			{
				return m_DisabledImage;
			}
			set
			{
				m_DisabledImage = value;
			}
		}
		
		/// <summary>
		/// 	<para>Sets image strip containing the five button images - normal, hot, pressed, 
		/// inactive and disabled images. The size of an individuall image is determined by the 
		/// ImageStripSize property.</para>
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Image ImageStrip
		{
			set
			{
				// A null strip is ignored, and the current images are kept.
				if (value == null)
					return;
				
				//Create an image list and set it's image size
				//to ImageStripSize
				System.Windows.Forms.ImageList imageList = null;
				try
				{
					imageList = new System.Windows.Forms.ImageList();
					// The strip is cut from left to right into tiles of this size. For example, an
					// 80x16 strip with a 16x16 size yields five images.
					imageList.ImageSize = m_ImageStripSize;
					
					imageList.Images.AddStrip(value);
					
					// Strip order is normal, hot, pressed, inactive, disabled, which differs from
					// the property order. If the strip holds fewer than five images, the exception
					// is swallowed and the images already assigned are kept.
					m_NormalImage		= imageList.Images[0];
					m_HotImage			= imageList.Images[1];
					m_PressedImage		= imageList.Images[2];
					m_InactiveImage		= imageList.Images[3];
					m_DisabledImage		= imageList.Images[4];
				}
				catch
				{
				}
				finally
				{
					// ImageList.Images returns new bitmaps, so the assigned images outlive the
					// list.
					if (imageList != null)
						imageList.Dispose();
				}
			}
		}

		/// <summary>
		/// Gets or sets the size to be used when creating images from a strip.
		/// </summary>
		[
		Description("Gets or sets the size to be used when creating images from a strip."),
		Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public Size ImageStripSize
		{
			get
			{
				return m_ImageStripSize;
			}
			set
			{
				m_ImageStripSize = value;
			}
		}
		#endregion
		#region Private Members
		internal Image	m_NormalImage;
		internal Image	m_InactiveImage;
		internal Image	m_HotImage;
		internal Image	m_PressedImage;
		internal Image	m_DisabledImage;
		internal Size  m_ImageStripSize;
		#endregion
	}
	#endregion
}
