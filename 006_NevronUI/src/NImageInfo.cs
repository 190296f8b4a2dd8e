using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

using Nevron.Utility;

namespace Nevron.UI
{
	#region NImageInfo
	/// <summary>
	/// Represents an image content that can be displayed as a part of the
	/// content of a control. The image is drawn centered withing the bounds allocated for the image.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class NImageInfo : NContentInfo
	{
		#region Fields
		internal Image						m_Image;
		internal ImageList					m_ImageList;
		internal int						m_ImageIndex;
		internal Size						m_ImageSize;
		internal Rectangle					m_SourceRect;
		internal NImageRenderOptions		m_RenderOptions;
		#endregion

		#region Constructors
		/// <summary>
		/// Class constructor.
		/// </summary>
		public NImageInfo()
		{
			m_Image = null;
			m_ImageList = null;
			m_ImageIndex = -1;
			// Default recommended size is 16 x 16. An index of -1 means no image-list entry is
			// selected.
			m_ImageSize = new Size(16, 16);
			m_SourceRect = Rectangle.Empty;
			m_RenderOptions = new NImageRenderOptions();
		}
		#endregion

		#region Public Overrides
		/// <summary>
		/// Updates all NVCL interface references within this object
		/// </summary>
		/// <param name="provider">NVCL interface provider containing the new interface references</param>
		public override void UpdateReferences(INReferenceProvider provider)
		{
			base.UpdateReferences (provider);
			// The render options are updated along with the base content so that they use the new
			// references too.
			m_RenderOptions.UpdateReferences(provider);
		}
		#endregion

		#region Public Properties
			#region Image
		/// <summary>
		/// Gets or sets an interface to the Image class describing the source image.
		/// </summary>
		public Image Image
		{
			get
			{
				return m_Image;
			}
			set
			{
				if(m_Image == value)
					return;

				// A change can be rejected by OnPropertyChanging, in which case the field keeps
				// its value and no change notification is raised.
				if(!OnPropertyChanging(PropertyNames.PropImage, value))
					return;

				// The old value is recorded before the field is overwritten so it can still be
				// read.
				RecordProperty(PropertyNames.PropImage);
				m_Image = value;
				OnPropertyChanged(PropertyNames.PropImage);
			}
		}
			#endregion
			#region SourceRect
		/// <summary>
		/// Gets or sets the source portion of the image.
		/// </summary>
		public Rectangle SourceRect
		{
			get
			{
				return m_SourceRect;
			}
			set
			{
				if(m_SourceRect == value)
					return;

				if(!OnPropertyChanging(PropertyNames.PropSourceRect, value))
					return;

				RecordProperty(PropertyNames.PropSourceRect);
				m_SourceRect = value;
				OnPropertyChanged(PropertyNames.PropSourceRect);
			}
		}
			#endregion
			#region ImageList
		/// <summary>
		/// Gets or sets an interface to the ImageList control that 
		/// is a source of the images which can be drawn within the image info.
		/// </summary>
		public ImageList ImageList
		{
			get
			{
				return m_ImageList;
			}
			set
			{
				if(m_ImageList == value)
					return;

				if(!OnPropertyChanging(PropertyNames.PropImageList, value))
					return;

				RecordProperty(PropertyNames.PropImageList);
				m_ImageList = value;
				OnPropertyChanged (PropertyNames.PropImageList);
			}
		}
			#endregion
			#region ImageIndex
		/// <summary>
		/// Gets or sets an index representing the image within the image list,
		/// which will rendered within the bounds of this image info object.
		/// </summary>
		public int ImageIndex
		{
			get
			{
				return m_ImageIndex;
			}
			set
			{
				if(m_ImageIndex == value)
					return;

				if(!OnPropertyChanging(PropertyNames.PropImageIndex, value))
					return;

				RecordProperty(PropertyNames.PropImageIndex);
				m_ImageIndex = value;
				OnPropertyChanged (PropertyNames.PropImageIndex);
			}
		}
			#endregion
			#region ImageSize
		/// <summary>
		/// Gets or sets the recommended image size.
		/// </summary>
		public Size ImageSize
		{
			get
			{
				return m_ImageSize;
			}
			set
			{
				if(m_ImageSize == value)
					return;

				if(!OnPropertyChanging(PropertyNames.PropImageSize, value))
					return;

				RecordProperty(PropertyNames.PropImageSize);
				m_ImageSize = value;
				OnPropertyChanged (PropertyNames.PropImageSize);
			}
		}
			#endregion
			#region CurrentImage
		/// <summary>
		/// Gets the current image.
		/// </summary>
		[Browsable(false)]
		public Image CurrentImage
		{
			get
			{
				// Hidden content reports no image. An explicit Image takes precedence over the
				// image list.
				if(!m_bVisible)
					return null;

				if(m_Image != null)
					return m_Image;
				else if(m_ImageList == null)
					return null;

				// An out-of-range index returns null instead of throwing, so -1 and indexes past
				// the end of the list both mean no image.
				if(m_ImageIndex < 0 || m_ImageIndex > m_ImageList.Images.Count - 1)
					return null;

				return m_ImageList.Images[m_ImageIndex];
			}
		}
			#endregion
			#region Options
		/// <summary>
		/// Gets the render options of the image.
		/// </summary>
		public NImageRenderOptions RenderOptions
		{
			get
			{
				return m_RenderOptions;
			}
		}
			#endregion
		#endregion
	}
	#endregion
}
