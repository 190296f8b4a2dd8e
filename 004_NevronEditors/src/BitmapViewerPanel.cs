/*
 * Shows a bitmap stretched into the panel's paint rectangle with a black outline, and keeps its
 * own copy of that bitmap. When painting, it calls OnRequestBitmap if no bitmap is held, or if the
 * held bitmap's size differs from the rectangle and IsBitmapSizeRelevant allows it. Clear and
 * Dispose release the bitmap, and Clone gives the copy its own bitmap.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Nevron.Editors
{
	#region Internal Class BitmapViewerPanel

	internal class BitmapViewerPanel : NImagePanel, IDisposable
	{
		#region Constructors

		public BitmapViewerPanel(NImageSelector imageSelector, int nDistanceFromBorder) : base(imageSelector, nDistanceFromBorder)
		{
		}

		public BitmapViewerPanel(NImageSelector imageSelector, 
						  int nDistanceFromBorder, 
						  Bitmap bitmap) : base(imageSelector, nDistanceFromBorder)
		{
			// Cloning the caller's bitmap lets Clear dispose the panel's image without disposing
			// the caller's.
			m_Bitmap = (Bitmap)bitmap.Clone();
		}
		#endregion

		#region Properties

		public Bitmap Bitmap
		{
			get
			{
				return m_Bitmap;
			}
		}
		#endregion

		#region Overrides

		public virtual void Dispose()
		{
			Clear();
		}

		public override object Clone()
		{
			BitmapViewerPanel ivf = (BitmapViewerPanel)this.MemberwiseClone();

			// MemberwiseClone shares the bitmap reference, so a new Bitmap replaces it; otherwise
			// clearing one panel would dispose the other's image.
			if(m_Bitmap != null)
				ivf.m_Bitmap = new Bitmap(m_Bitmap);

			return ivf;
		}

		public override void Clear()
		{
			if(m_Bitmap != null)
			{
				m_Bitmap.Dispose();
				m_Bitmap = null;
			}
		}

		public override void OnPanelPaintContents(Graphics graphics)
		{
			InterpolationMode mode;
			Size szBitmapSize;

			Pen pen = new Pen(Color.Black);

			Rectangle paintRectangle = this.GetPaintRectangle();
			Rectangle rcBitmapBounds = new Rectangle(paintRectangle.Left, paintRectangle.Top, paintRectangle.Width, paintRectangle.Height);

			szBitmapSize = new Size(rcBitmapBounds.Width, rcBitmapBounds.Height);
			// && binds tighter than ||, so a missing bitmap is always requested, while a 100x50
			// bitmap in a 120x50 rectangle is requested again only when IsBitmapSizeRelevant
			// returns true.
			if(m_Bitmap == null || m_Bitmap.Size != szBitmapSize && this.IsBitmapSizeRelevant())
				this.OnRequestBitmap(szBitmapSize);

			if(m_Bitmap != null)
			{
				mode = graphics.InterpolationMode;
				// Nearest-neighbor keeps pixels sharp when stretching, and the saved mode is
				// restored afterwards.
				graphics.InterpolationMode = InterpolationMode.NearestNeighbor;

				graphics.DrawImage(m_Bitmap, rcBitmapBounds, 0, 0, m_Bitmap.Width, m_Bitmap.Height, GraphicsUnit.Pixel);

				graphics.InterpolationMode = mode;
			}

			graphics.DrawRectangle(pen, paintRectangle);
			pen.Dispose();
		}
		#endregion

		#region Protected Methods
		
		//===================================================
		protected virtual void OnRequestBitmap(Size szBitmapSize)
		{
		}
		
		//===================================================
		protected virtual bool IsBitmapSizeRelevant()
		{
			return true;
		}
		#endregion

		#region Data Members
		
		//===================================================
		protected Bitmap		m_Bitmap;
		
		#endregion
	};
	#endregion
}
