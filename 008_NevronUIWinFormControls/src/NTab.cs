/*
 * Models one tab of a tab strip. Only its text, tooltip and image index are serialized. The rest
 * is layout and interaction state that a parent layout fills in. Update takes the shared NTabInfo
 * settings, rebuilds the outline path from m_Bounds, and asks the parent's layout for the image
 * and text rectangles, so m_Bounds and m_bSelected should be set before Update runs. NTabSeparator
 * is a tab that cannot be selected and has a fixed size: it measures itself as a 10-pixel slot and
 * paints an etched line unless its style is Space. Dispose releases the path, and once disposed,
 * Update does nothing.
 */
namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// This is a tab item representation that represents 
	/// sections of the tabcontrol.
	/// </summary>
	[System.Serializable]
	public partial class NTab : System.IDisposable, System.Runtime.Serialization.ISerializable
	{
		#region Fields

		/// <summary>
		/// Shared strip settings (alignment, curve width, image list, parent), replaced on every
		/// Update(info) call; InitDefault starts it as NTabInfo.Default.
		/// </summary>
		[System.NonSerialized]
		internal NTabInfo m_Info;
        [System.NonSerialized]
        internal bool m_bSelected;
		[System.NonSerialized]
		internal bool m_bPressed;
		[System.NonSerialized]
		internal bool m_bHovered;
		[System.NonSerialized]
		internal bool m_bFixedSize;
		[System.NonSerialized]
		internal bool m_bSeparator;
		[System.NonSerialized]
		internal bool m_bCanSelect;
		[System.NonSerialized]
		internal bool m_bDragged;
		[System.NonSerialized]
		internal bool m_bClipped;
		
		/// <summary>
		/// Stays -1 until something outside this class assigns it; ToString reports this value.
		/// </summary>
		[System.NonSerialized]
		internal int m_iIndex;
		[System.NonSerialized]
		internal int m_iOffset;
		
		/// <summary>
		/// These three fields are all that GetObjectData writes; every NonSerialized field is
		/// rebuilt by InitDefault when the deserialization constructor runs.
		/// </summary>
		internal int m_iImageIndex;
		internal string m_sText;
		internal string m_sTooltipText;

		[System.NonSerialized]
		internal System.Drawing.Size m_TextSize;
		[System.NonSerialized]
		internal System.Drawing.Rectangle m_Bounds;
		[System.NonSerialized]
		internal System.Drawing.Rectangle m_LayoutBounds;
		[System.NonSerialized]
		internal System.Drawing.Rectangle m_ImageRect;
		[System.NonSerialized]
		internal System.Drawing.Rectangle m_TextRect;
		/// <summary>
		/// Owned by the tab: UpdatePath resets and refills this one instance instead of allocating,
		/// and Dispose(true) releases it.
		/// </summary>
		[System.NonSerialized]
		internal System.Drawing.Drawing2D.GraphicsPath m_Path;

		[System.NonSerialized]
		internal bool m_bDisposed;

		/// <summary>
		/// Arbitrary caller object; NTabStripPanel's close button reads it as the tab's NTabPage.
		/// </summary>
		[System.NonSerialized]
		internal object m_Param;

		#endregion

		#region Construction/Destruction

		/// <summary>
		/// Constructs a new tab
		/// </summary>
		public NTab()
		{
			// InitDefault is virtual, so an override runs here, before a derived constructor's own
			// body.
			InitDefault();
		}

		/// <summary>
		/// Constructs a new tab that carries the supplied parameter.
		/// </summary>
		/// <param name="param"></param>
		public NTab(System.Object param) : this()
		{
			// The chained parameterless constructor has already run InitDefault, which cleared
			// m_Param, so the value is stored afterwards.
			this.m_Param = param;
		}

		~NTab()
		{
			// The finalizer passes false, so only the disposed flag is set and the path is left
			// alone.
			Dispose(false);
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// This needs to be called when you are done with a tab.
		/// </summary>
		public void Dispose()
		{
			Dispose(true);
			System.GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Repeated calls return at the flag check. Only the explicit (disposing) path disposes
		/// m_Path and drops the parameter reference.
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			if(m_bDisposed == true)
			{
				return;
			}

			if(disposing)
			{
				m_Path.Dispose();
				m_Param = null;
			}
			m_bDisposed = true;
		}

		/// <summary>
		/// Serializes a serialized object
		/// </summary>
		/// <param name="info"></param>
		/// <param name="context"></param>
		public void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
		{
			// These keys must match the names read back in the deserialization constructor.
			info.AddValue("text",this.m_sText);
			info.AddValue("tooltip",this.m_sTooltipText);
			info.AddValue("imageIndex",this.m_iImageIndex);
		}

		/// <summary>
		/// De-serializes a tab
		/// </summary>
		/// <param name="info"></param>
		/// <param name="context"></param>
		protected NTab(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
		{
			// Defaults come first so the non-serialized fields and the path exist; then the three
			// stored values overwrite text, tooltip and image index.
			InitDefault();
			this.m_sText			= info.GetString("text");
			this.m_sTooltipText			= info.GetString("tooltip");
			this.m_iImageIndex			= info.GetInt32("imageIndex");
		}
		#endregion

		#region Overrides

		public override string ToString()
		{
			return "NTab " + this.m_iIndex.ToString();
		}
		#endregion

		/// <param name="g">The Graphics that is being painted to</param>
		protected internal virtual void OnPaint(System.Drawing.Graphics g)
		{
		}

		/// <summary>
		/// Does nothing in the base tab; NTabSeparator overrides it to set its own size.
		/// </summary>
		protected internal virtual void OnMeasure(NMeasureStringInfo info)
		{
		}

		#region Private/Internal Members

		/// <summary>
		/// Returns null when there is no image list or the index is outside it. With 3 images,
		/// index -1 (the default) or 3 both give null, and 0 to 2 return an image.
		/// </summary>
		internal System.Drawing.Image GetImage()
		{
            if (m_Info.ImageList == null)
            {
                return null;
            }
            if (m_iImageIndex < 0 || m_iImageIndex > m_Info.ImageList.Images.Count - 1)
            {
                return null;
            }
            return m_Info.ImageList.Images[m_iImageIndex];
		}        
		
		internal void Update()
		{
			// Re-applies the current settings, rebuilding the path and the rectangles after bounds
			// or selection changed.
			Update(m_Info);
		}
		
		/// <summary>
		/// A disposed tab is skipped because its path object is already released. Without a parent
		/// the path is still rebuilt, but the image and text rectangles keep their old values.
		/// </summary>
		internal void Update(NTabInfo info)
		{
			if(m_bDisposed == true)
			{
				return;
			}			
			m_Info		= info;
			UpdatePath();
			
			if(m_Info.Parent== null)
			{
				return;
			}

			m_ImageRect = m_Info.Parent.m_Layout.GetTabImageRect(this);
			m_TextRect = m_Info.Parent.m_Layout.GetTabTextRect(this);
		}

		/// <summary>
		/// Virtual defaults: selectable, not selected, image index -1 (no image), text "NTab", and
		/// a fresh empty GraphicsPath.
		/// </summary>
		protected virtual void InitDefault()
		{
			this.m_bCanSelect		= true;

			this.m_iOffset	= 0;
			this.m_TextSize	= System.Drawing.Size.Empty;
			this.m_Path		= new System.Drawing.Drawing2D.GraphicsPath();
			this.m_Bounds	= System.Drawing.Rectangle.Empty;
			this.m_LayoutBounds	= System.Drawing.Rectangle.Empty;
            
            this.m_bSelected	    = false;
            this.m_bHovered	    = false;
			this.m_bPressed		= false;
			this.m_bDragged	    = false;
			this.m_bClipped		= false;

			this.m_iIndex		= -1;
			this.m_iImageIndex	    = -1;

			this.m_Info		    = NTabInfo.Default;
			this.m_Param	= null;
			this.m_sText		= "NTab";
			this.m_sTooltipText	= null;			
		}
		
		/// <summary>
		/// Works on a copy of m_Bounds, so the stored bounds never change. A selected tab's outline
		/// grows by SelectedTabOffset. A curve width of 0 gives a plain rectangle; otherwise the
		/// two corners on the side away from the content are rounded.
		/// </summary>
		internal void UpdatePath()
		{
			System.Drawing.Rectangle bounds = m_Bounds;
			int offset = m_Info.SelectedTabOffset;
			int curveWidth = m_Info.CurveWidth;

			m_Path.Reset();
			
			switch (m_Info.MenuAlignment)
			{
				case TabAlign.Top:

					if(this.m_bSelected == true)
					{
						// Example: bounds (10,0,80,20), offset 2 → Inflate gives (8,-2,84,24),
						// then Height 25, so the selected tab also reaches one pixel further
						// toward the content.
						bounds.Inflate(offset, offset);
						bounds.Height +=1;
					}
					
					if(curveWidth == 0)
					{
						m_Path.AddRectangle(bounds);
					}
					else
					{
						// With curveWidth 3, the arc box is (8,-2,6,6), sweeping 90° from 180° to
						// round the top-left corner; the next arc rounds the top-right corner.
						m_Path.AddArc(bounds.Left, bounds.Top, 2 * curveWidth, 2 * curveWidth, 180, 90);
						m_Path.AddLine(bounds.Left + curveWidth, bounds.Top, bounds.Right - curveWidth, bounds.Top);
						m_Path.AddArc(bounds.Right - 2 * curveWidth, bounds.Top, 2 * curveWidth, 2 * curveWidth, 270, 90);
						m_Path.AddLine(bounds.Right, bounds.Top + curveWidth, bounds.Right, bounds.Bottom);
						m_Path.AddLine(bounds.Right, bounds.Bottom, bounds.Left, bounds.Bottom);
					}
					break;

				case TabAlign.Bottom:

                    if(this.m_bSelected == true)
					{
						// Grows only sideways, extends downward by the offset, then moves up one
						// pixel while adding one to the height. Example: (10,30,80,20), offset 2 →
						// (8,30,84,20) → height 22 → (8,29,84,23).
						bounds.Inflate(offset, 0);
						bounds.Height +=offset;
						bounds.Y -= 1;
						bounds.Height += 1;
					}
					
					if(curveWidth == 0)
					{
						m_Path.AddRectangle(bounds);
					}
					else
					{
						// Negative sweeps trace the two bottom corners, mirroring the Top case.
						m_Path.AddArc(bounds.Left, bounds.Bottom - 2 * curveWidth, 2 * curveWidth, 2 * curveWidth, 180, -90);
						m_Path.AddLine(bounds.Left + curveWidth, bounds.Bottom, bounds.Right - curveWidth, bounds.Bottom);
						m_Path.AddArc(bounds.Right - 2 * curveWidth, bounds.Bottom - 2 * curveWidth, 2 * curveWidth, 2 * curveWidth, 90, -90);
						m_Path.AddLine(bounds.Right, bounds.Bottom - curveWidth, bounds.Right, bounds.Top);
						m_Path.AddLine(bounds.Right, bounds.Top, bounds.Left, bounds.Top);
					}
					break;

				case TabAlign.Left:

                    if(this.m_bSelected == true)
					{
						bounds.Inflate(offset, offset);
						bounds.Width +=1;
					}
					
					if(curveWidth == 0)
					{
						m_Path.AddRectangle(bounds);
					}
					else
					{
						// Rounds the two left corners; the right edge, facing the content, stays
						// straight.
						m_Path.AddArc(bounds.Left, bounds.Top, 2 * curveWidth, 2 * curveWidth, 270, -90);						
						m_Path.AddLine(bounds.Left, bounds.Top + curveWidth, bounds.Left, bounds.Bottom - curveWidth);												
						m_Path.AddArc(bounds.Left, bounds.Bottom - 2 * curveWidth, 2 * curveWidth, 2 * curveWidth, 180, -90);						
						m_Path.AddLine(bounds.Left + curveWidth, bounds.Bottom, bounds.Right, bounds.Bottom);
						m_Path.AddLine(bounds.Right, bounds.Bottom, bounds.Right, bounds.Top);
						m_Path.AddLine(bounds.Right, bounds.Top, bounds.Left + curveWidth, bounds.Top);												
					}
					break;

				case TabAlign.Right:

                    if(this.m_bSelected == true)
					{
						// Mirrors the Bottom case on the horizontal axis: grows vertically,
						// extends right by the offset, and shifts one pixel left.
						bounds.Inflate(0, offset);
						bounds.Width +=offset;
						bounds.X -= 1;
						bounds.Width += 1;
					}
					
					if(curveWidth == 0)
					{
						m_Path.AddRectangle(bounds);
					}
					else
					{
						m_Path.AddArc(bounds.Right - 2 * curveWidth, bounds.Top, 2 * curveWidth, 2 * curveWidth, 270, 90);						
						m_Path.AddLine(bounds.Right, bounds.Top + curveWidth, bounds.Right, bounds.Bottom - curveWidth);												
						m_Path.AddArc(bounds.Right - 2 * curveWidth, bounds.Bottom - 2 * curveWidth, 2 * curveWidth, 2 * curveWidth, 0, 90);						
						m_Path.AddLine(bounds.Right - curveWidth, bounds.Bottom, bounds.Left, bounds.Bottom);
						m_Path.AddLine(bounds.Left, bounds.Bottom, bounds.Left, bounds.Top);
						m_Path.AddLine(bounds.Left, bounds.Top, bounds.Right - curveWidth, bounds.Top);												
					}
					break;
			}
			// Joins the last segment back to the first arc so the outline can be filled.
			m_Path.CloseAllFigures();		
		}
		#endregion		
		
		#region Public Properties

		[System.ComponentModel.Browsable(false)]
        public bool Selected
		{
			get{return m_bSelected;}
		}

		[System.ComponentModel.Browsable(false)]
		public bool Hovered
		{
			// Reports hover only while the shared settings enable hot tracking.
			get{return m_bHovered && m_Info.HotTrack;}
		}

		[System.ComponentModel.Browsable(false)]
		public System.Drawing.Drawing2D.GraphicsPath Path
		{
			// Returns the tab's own live path, which is reset on the next Update and disposed with
			// the tab.
			get{return m_Path;}
		}

		[System.ComponentModel.Browsable(false)]
		public System.Drawing.Rectangle Bounds
		{
			get{return m_Bounds;}
		}

		[System.ComponentModel.Browsable(false)]
		public System.Drawing.Size TextSize
		{
			get{return m_TextSize;}
		}

		[System.ComponentModel.Browsable(false)]
		public System.Drawing.Rectangle ImageBounds
		{
			get{return m_ImageRect;}
		}

		[System.ComponentModel.Browsable(false)]
		public System.Drawing.Rectangle TextBounds
		{
			get{return m_TextRect;}
		}

		[System.ComponentModel.Browsable(false)]
		public object Param
		{
			get{return m_Param;}
			set{m_Param=value;}
		}

		/// <summary>
		/// Gets or sets the text
		/// </summary>
		public string Text
		{
			get{return m_sText;}
			set{m_sText=value;}
		}

		/// <summary>
		/// Gets or sets the tooltip text
		/// </summary>
		public string TooltipText
		{
			get{return m_sTooltipText;}
			set{m_sTooltipText=value;}
		}

		public int ImageIndex
		{
			get{return m_iImageIndex;}
			set{m_iImageIndex=value;}
		}
		#endregion
	}

	/// <summary>
	/// A spacer tab that cannot be selected and has a fixed size; its style decides whether it
	/// paints an etched line or leaves a blank gap.
	/// </summary>
	public class NTabSeparator : NTab
	{
		internal SeparatorStyle m_Style;
		public NTabSeparator()
		{
			m_bSeparator		= true;
			m_bFixedSize		= true;
			m_bCanSelect	= false;	
			m_Style			= SeparatorStyle.Space;
		}
		protected internal override void OnMeasure(NMeasureStringInfo info)
		{
			// Only Size is set; the position is left to the layout. The slot is 10 pixels along
			// the strip and the full tab height across it.
			switch(m_Info.MenuAlignment)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					m_Bounds.Size = new System.Drawing.Size(10, m_Info.Height);
					break;

				case TabAlign.Left:
				case TabAlign.Right:
					m_Bounds.Size = new System.Drawing.Size(m_Info.Height, 10);
					break;
			}
		}

		/// <summary>
		/// Paints nothing without a parent, in Space style, or without a palette. Otherwise it
		/// draws a dark line and a light line one pixel apart, vertical on horizontal strips and
		/// horizontal on vertical ones.
		/// </summary>
		protected internal override void OnPaint(System.Drawing.Graphics g)
		{
			if(m_Info.Parent == null)
			{
				return;
			}
	
			if(m_Style == SeparatorStyle.Space)
			{
				return;
			}

			NPalette palette = m_Info.Parent.Palette;
			if(palette == null)
			{
				return;
			}

			System.Drawing.Pen pen = null;
			
			switch(m_Info.MenuAlignment)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					pen = new System.Drawing.Pen(palette.m_ColorTable.m_Control.Dark);

					g.DrawLine(pen, m_Bounds.Left + 5, m_Bounds.Top + 3, 
						m_Bounds.Left + 5, m_Bounds.Bottom - 4);

					pen.Color = palette.m_ColorTable.m_Control.LightLight;
					g.DrawLine(pen, m_Bounds.Left + 6, m_Bounds.Top + 4, 
						m_Bounds.Left + 6, m_Bounds.Bottom - 3);
					break;

				case TabAlign.Left:
				case TabAlign.Right:
					pen = new System.Drawing.Pen(palette.m_ColorTable.m_Control.Dark);
					g.DrawLine(pen, m_Bounds.Left + 3, m_Bounds.Top + 5, 
						m_Bounds.Right - 4, m_Bounds.Top + 5);

					pen.Color = palette.m_ColorTable.m_Control.LightLight;
					g.DrawLine(pen, m_Bounds.Left + 4, m_Bounds.Top + 6, 
						m_Bounds.Right - 3, m_Bounds.Top + 6);
					break;
			}

			// The pen is created on each paint and released here.
			if(pen != null)
			{
				pen.Dispose();
			}
		}  

		public SeparatorStyle Style
		{
			get{return m_Style;}
			set
			{
				// Setting the same style is ignored; a real change repaints only the separator's
				// own bounds.
				if(m_Style==value)
				{
					return;
				}				
			
				m_Style = value;

				if(m_Info.Parent != null)
				{
					m_Info.Parent.Invalidate(m_Bounds);
				}
			}
		}  
	}
}
