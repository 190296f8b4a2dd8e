/*
 * Draws an image into a rectangle in one of three modes: centred at its own size, tiled from the
 * rectangle's corner, or stretched, either whole or as a nine-part grid in which the margins split
 * the image into four corners, four edges and a centre. The constructor creates nine NImageSegment
 * objects, one per ImageSegment bit, and UpdateSegments recomputes each segment's source rectangle
 * from the margins and image size whenever the image, the margins or a margin attribute changes.
 * At paint time each segment maps its source onto a destination rectangle built from the target
 * bounds and the margins. Property changes raise PropertyChanged unless LockEvents holds the lock
 * counter above zero.
 */
using System;
using System.Drawing;
using System.ComponentModel;

using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// This class encapsulates a image that is virtually divided into 9 segments. 
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	[Serializable]
	public class NSegmentedImage : N2DShape, INAttributeObserver, INReferenceProvider, IDisposable
	{
		#region Constructors

		/// <summary>
		/// Constructor 
		/// </summary>
		public NSegmentedImage()
		{
			m_Margins = new NPadding(); 
			m_Margins.UpdateReferences(this);

			m_Image 				= null;
			m_SizeMode				= ImageSizeMode.Stretch;
			m_UseSegmentedStretch	= true;
			m_UseNearestFromPartyTo	= true;

			// The segments must exist before UpdateSegments or Paint runs, since both index
			// m_Segments directly.
			CreateSegments();
		}

		#endregion

		#region Public Methods

		/// <summary>
		///  Releases all managed resources.
		/// </summary>
		public void Dispose()
		{
			// The assigned Image is disposed here along with the segments, so this object owns
			// whatever image it was given.
			if(m_Image != null)
			{
				m_Image.Dispose();
			}

			foreach(NImageSegment segment in m_Segments)
			{
				segment.Dispose();
			}
		}
        /// <summary>
        /// Returns all references that could be provided by this object.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual object ProvideReference(Type referenceType)
        {
            // Returns this object only when the requested type is its own type, a base type or an
            // implemented interface; otherwise null.
            if(referenceType.IsInstanceOfType(this))
                return this;

            return null;
        }

		#endregion

		#region INAttributeObserver implementation
		bool INAttributeObserver.OnAttributePropertyChanging(string attributeFullName, string propertyName, object newValue)
		{
			return true;
		}
		void INAttributeObserver.OnAttributePropertyChanged(string attributeFullName, string propertyName)
		{
			// Any margin attribute change rebuilds all nine segments first, then listeners are
			// told under the name Padding.
			UpdateSegments();

			// fire events
			NotifyPropertyChange("Padding");
		}

		void INAttributeObserver.OnAttributeChanged(string attributeFullName)
		{
		}
		#endregion

		#region Protected Methods

		public override void Paint(NGraphicsDevice device, NRectangleF rect)
		{
			// Float bounds are truncated to ints; the cast expects an NGdiDevice, and any other
			// device type throws InvalidCastException.
			Rectangle r = new Rectangle((int)rect.X, (int)rect.Y, (int)rect.Width, (int)rect.Height);
			Paint(((NGdiDevice)device).Graphics, r);
		}

		/// <summary>
		/// Paints the image.
		/// </summary>
		public void Paint(Graphics g, Rectangle r)
		{
			// All selects every segment bit, so the full nine-part image is drawn.
			Paint(g, r, ImageSegment.All);
		}
		/// <summary>
		/// Paints the image.
		/// </summary>
		public void Paint(Graphics g, Rectangle r, ImageSegment segments)
		{
			if(m_Image == null)
				return;

			// Locks on the instance itself, the same monitor the synchronized event accessors use.
			lock(this)
			{
				switch(m_SizeMode)
				{
					case ImageSizeMode.None:
					{
						Size s = m_Image.Size;

						// None mode keeps the image at its own size and places it with
						// NLayoutHelper.CenterRect.
						Rectangle rc = NLayoutHelper.CenterRect(r, s);
						g.DrawImage(m_Image, rc);
						
						break;
					}
					case ImageSizeMode.Stretch:
					{
						if(m_UseSegmentedStretch == false)
						{
							g.DrawImage(m_Image, r);
						}
						else
						{
							int numSegments = m_Segments.Length;
							for(int i=0; i<numSegments; i++)
							{
								NImageSegment segment = m_Segments[i];
								// Each segment recomputes its destination from the target bounds
								// and the margins before its rectangles are read.
								segment.Update(r, m_Margins);

								Rectangle dest = segment.DestinationRect;
								Rectangle source = segment.SourceRect;

								// A part is skipped when its destination is empty, it is hidden,
								// or its bit is absent from the mask; a mask holding a single bit
								// draws only that part.
								if(dest.Width > 0 && dest.Height > 0 && segment.Visible &&
									(segment.Segment & segments) != 0)
								{
									g.DrawImage(m_Image, dest, source, GraphicsUnit.Pixel);
								}
							}
						}

						break;
					}
					case ImageSizeMode.Tile:
					{
						// The brush transform moves the tile origin to r's top-left, so the
						// pattern starts at the rectangle's corner instead of the graphics origin.
						TextureBrush texture = new TextureBrush(m_Image, System.Drawing.Drawing2D.WrapMode.Tile);
			
						System.Drawing.Drawing2D.Matrix mat = new System.Drawing.Drawing2D.Matrix();
						mat.Translate(r.X, r.Y);
						texture.Transform = mat;
   
						g.FillRectangle(texture, r);

						texture.Dispose();
						mat.Dispose();

						break;
					}
				}
			}
		}

		/// <summary>
		/// Returns a segment by its part (nine-part segmentation).
		/// </summary>
		public NImageSegment GetSegment(ImageSegment segment)
		{
			foreach(NImageSegment s in m_Segments)
			{
				if(s.Segment == segment)
					return s;
			}

			return null;
		}

		/// <summary>
		/// Sets the margins for the nine-parts segmentation. 
		/// </summary>
		public void SetMargins(int left, int top, int right, int bottom)
		{
			// Negative margins are raised to 0, then written to the padding's fields directly
			// instead of through its properties, so the segments are rebuilt by the explicit call
			// below.
			if(left < 0)
				left = 0;

			if(top < 0)
				top = 0;

			if(right < 0)
				right = 0;

			if(bottom < 0)
				bottom = 0;

			m_Margins.m_LeftPadding	= left;
			m_Margins.m_RightPadding	= right;
			m_Margins.m_TopPadding		= top;
			m_Margins.m_BottomPadding	= bottom;
			m_Margins.m_All		= 0;

			UpdateSegments();
		}

		protected virtual void UpdateSegments()
		{
			// With no image the segments keep their previous source rectangles and image parts.
			if(m_Image == null)
				return;

			// Example: a 30×20 image with left and right 5, top and bottom 4 gives w=10, h=8; the
			// centre is (5,4,20,12), the top-right corner (25,0,5,4) and the bottom edge
			// (5,16,20,4).
			int w = m_Margins.Left + m_Margins.Right;
			int h = m_Margins.Top + m_Margins.Bottom;

			Size s = m_Image.Size;

			// left
			NImageSegment seg = m_Segments[0];

			// Each index gets a fixed region, starting here with the left edge; index i carries
			// the ImageSegment value 2^i from CreateSegments, so that bit selects this region when
			// painting.
			seg.SourceRect = new Rectangle(0, m_Margins.Top, m_Margins.Left, s.Height - h);

			// update the image part
			seg.CreateImagePart(NImageRenderer.GetImagePart(m_Image, seg.SourceRect));

			// top left
			seg = m_Segments[1];
			seg.SourceRect = new Rectangle(0, 0, m_Margins.Left, m_Margins.Top);

			seg.CreateImagePart(NImageRenderer.GetImagePart(m_Image, seg.SourceRect));

			// top
			seg = m_Segments[2];
			seg.SourceRect = new Rectangle(m_Margins.Left, 0, s.Width - w, m_Margins.Top);

			seg.CreateImagePart(NImageRenderer.GetImagePart(m_Image, seg.SourceRect));

			// right top
			seg	= m_Segments[3];

			seg.SourceRect = new Rectangle(s.Width - m_Margins.Right, 0, m_Margins.Right, m_Margins.Top);

			seg.CreateImagePart(NImageRenderer.GetImagePart(m_Image, seg.SourceRect));

			// right
			seg = m_Segments[4];
			seg.SourceRect = new Rectangle(s.Width - m_Margins.Right, m_Margins.Top, m_Margins.Right, s.Height - h);

			seg.CreateImagePart(NImageRenderer.GetImagePart(m_Image, seg.SourceRect));

			// right bottom
			seg = m_Segments[5];

			seg.SourceRect = new Rectangle(s.Width - m_Margins.Right, s.Height - m_Margins.Bottom, m_Margins.Right, m_Margins.Bottom);
			
			seg.CreateImagePart(NImageRenderer.GetImagePart(m_Image, seg.SourceRect));

			// bottom
			seg = m_Segments[6];

			seg.SourceRect = new Rectangle(m_Margins.Left, s.Height - m_Margins.Bottom, s.Width - w, m_Margins.Bottom);

			seg.CreateImagePart(NImageRenderer.GetImagePart(m_Image, seg.SourceRect));

			// bottom left
			seg = m_Segments[7];
			seg.SourceRect = new Rectangle(0, s.Height - m_Margins.Bottom, m_Margins.Left, m_Margins.Bottom);

			seg.CreateImagePart(NImageRenderer.GetImagePart(m_Image, seg.SourceRect));

			// center
			seg	= m_Segments[8];
			seg.SourceRect = new Rectangle(m_Margins.Left, m_Margins.Top, s.Width - w, s.Height - h);

			seg.CreateImagePart(NImageRenderer.GetImagePart(m_Image, seg.SourceRect));
		}

		protected virtual void NotifyPropertyChange(string propName)
		{
			// While events are locked, notifications are dropped, not queued; nothing is raised
			// when the lock ends.
			if(m_LockEventsCounter > 0)
				return;

			if(m_PropertyChanged != null)
				m_PropertyChanged(this, new PropertyChangedEventArgs(propName));
		}

		#endregion

		#region Internal Methods

		internal void CreateSegments()
		{
			m_Segments = new NImageSegment[9];

			for(int i=0; i<9; i++)
			{
				NImageSegment segment = new NImageSegment(); 

				// Index i gets 2^i, that is 1, 2, 4 up to 256, so each segment is one distinct bit
				// that Paint tests against the mask with AND.
				segment.Segment = (ImageSegment)(int)Math.Pow(2, i);
				m_Segments[i] = segment;
			}
		}

		#endregion

		#region Properties

		/// <summary>
		/// Get/Set the image.
		/// </summary>
		[DefaultValue(null)]
		[Description("Gets or sets the image.")]
		public Image Image
		{
			get
			{ 
				return m_Image;
			}
			set
			{
				// Assigning the same reference does nothing; a new image rebuilds the segment
				// sources from its size before PropertyChanged fires.
				if(m_Image == value)
					return;

				m_Image = value;

				UpdateSegments();

				// fire events
				NotifyPropertyChange("Image");
			}
		}

		/// <summary>
		/// Gets the padding of the object
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets the NPadding object which specifies the margins of the object.")]
		public virtual NPadding Margins
		{
			get
			{ 
				return m_Margins; 
			}
		}

		private bool ShouldSerializeMargins()
		{
			// Margins are serialized only when one of their properties differs from its default,
			// as judged by NUISystem.ShouldSerializeObject.
			return NUISystem.ShouldSerializeObject(m_Margins);
		}

		/// <summary>
		/// Gets/Sets a value which specifies how the image is treated.
		/// </summary>
		[DefaultValue(ImageSizeMode.Stretch)]
		[Description("Gets or sets the a value which specifies how the image is treated.")]
		public ImageSizeMode SizeMode
		{
			get
			{ 
				return m_SizeMode; 
			}
			set
			{
				if(m_SizeMode == value)
					return;

				// Changing the mode does not rebuild the segments, because source rectangles
				// depend only on the image and the margins.
				m_SizeMode = value;

				NotifyPropertyChange("SizeMode");
			}
		}

		/// <summary>
		/// Gets/Sets whether segmented stretch to be used for image stretching.
		/// </summary>
		[DefaultValue(true)]
		[Description("Gets or sets the a value whether segmented stretch to be used if SizeMode is ImageSizeMode.Stretch")]
		public bool UseSegmentedStretch
		{
			get
			{ 
				return m_UseSegmentedStretch; 
			}
			set
			{
				if(m_UseSegmentedStretch == value)
					return;

				m_UseSegmentedStretch = value;

				NotifyPropertyChange("UseSegmentedStretch");
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public bool LockEvents
		{
			get
			{ 
				return m_LockEventsCounter > 0; 
			}
			set
			{
				// Each true adds one and each false subtracts one, with a floor of 0, so locks
				// nest: true, true, false still leaves events locked.
				m_LockEventsCounter = (value == false) ? m_LockEventsCounter - 1 : m_LockEventsCounter + 1;
				m_LockEventsCounter = Math.Max(0, m_LockEventsCounter);
			}
		}

		#endregion

		#region Fields

		internal NPadding			m_Margins;
		internal Image				m_Image;
		internal ImageSizeMode		m_SizeMode;
		internal bool				m_UseSegmentedStretch;
		internal bool				m_UseNearestFromPartyTo;
		internal int				m_LockEventsCounter;
		internal NImageSegment[]	m_Segments;

		#endregion

		#region Events

		private PropertyChangedEventHandler m_PropertyChanged;
		/// <summary>
		/// Occurs when property is changed
		/// </summary>
		public event PropertyChangedEventHandler PropertyChanged
		{
			// Synchronized on an instance accessor locks this object, so adding and removing
			// handlers cannot interleave with each other or with Paint.
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add
			{
				m_PropertyChanged += value;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove
			{
				m_PropertyChanged -= value;
			}
		}

		#endregion

	}

}
