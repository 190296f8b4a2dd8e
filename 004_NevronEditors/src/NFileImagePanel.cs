/*
 * Shows image files as thumbnail panels in a selector and keeps the chosen files in an image
 * gallery. NFileImagePanel stretches a file into a 32-bit ARGB thumbnail, keeps that as the
 * original, and builds the shown preview from it through NImageFillStyle, applying alpha when the
 * base enables the alpha channel. NFileImageSelector fills its shared m_arrPanels from
 * NImageGallery entries whose files exist. Selecting by file name reuses a matching panel or
 * appends a new one. StoreGallery writes the panels flagged StoreInGallery back and registers that
 * gallery as root.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Design;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using System.IO;

using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.UI;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	// helper class
	internal class NFileImagePanel : BitmapViewerPanel
	{
		/// <summary>
		/// Path read by GetThumbImage each time the bitmaps are rebuilt.
		/// </summary>
		protected string	m_sFileName;
		protected string	m_sAlias;
		protected bool		m_bStoreInGallery;
		/// <summary>
		/// Only the low byte survives the cast to byte, so in the default unchecked context 300
		/// becomes 44.
		/// </summary>
		protected int		m_nAlpha;
		/// <summary>
		/// Cached scaled thumbnail, so SetAlpha can rebuild the preview without rereading the file.
		/// </summary>
		protected Bitmap	m_OriginalBitmap;

		public NFileImagePanel(NImageSelector imageSelector, int nDistanceFromBorder, 
							string sFileName, string sAlias, bool bStoreInGallery)
			:
			base(imageSelector, nDistanceFromBorder)
		{
			m_sFileName = sFileName;
			m_sAlias = sAlias;
			m_bStoreInGallery = bStoreInGallery;
		}

		public bool StoreInGallery
		{
			get
			{
				return m_bStoreInGallery;
			}
			set
			{
				m_bStoreInGallery = value;
			}
		}

		public string FileName
		{
			get
			{
				return m_sFileName;
			}
			set
			{
				// Both cached bitmaps are disposed so the next OnRequestBitmap loads the new path.
				m_sFileName = value;

				// clear bitmaps
				if ( m_Bitmap != null )
				{
					m_Bitmap.Dispose();
					m_Bitmap = null;
				}

				if ( m_OriginalBitmap != null )
				{
					m_OriginalBitmap.Dispose();
					m_OriginalBitmap = null;
				}
			}
		}

		public string Alias
		{
			get
			{
				return m_sAlias;
			}
			set
			{
				m_sAlias = value;
			}
		}

		/// <summary>
		/// Both bitmaps are disposed before being replaced; the thumbnail and the preview are built
		/// at the same requested size.
		/// </summary>
		protected override void OnRequestBitmap(Size szBitmapSize)
		{
			// clear bitmaps
			if ( m_Bitmap != null )
			{
				m_Bitmap.Dispose();
				m_Bitmap = null;
			}

			if ( m_OriginalBitmap != null )
			{
				m_OriginalBitmap.Dispose();
				m_OriginalBitmap = null;
			}

			// generate thumb image
			m_OriginalBitmap = GetThumbImage(szBitmapSize);

			// generate preview

			NImageFillStyle imageFillStyle;
			
			// The alpha value is applied only when the base enables the alpha channel; otherwise
			// m_nAlpha is ignored.
			if ( m_bEnableAlphaChannel )
			{
				imageFillStyle = new NImageFillStyle(m_OriginalBitmap, (byte)m_nAlpha);
			}
			else
			{
				imageFillStyle = new NImageFillStyle(m_OriginalBitmap);
			}

			// create preview
			m_Bitmap = imageFillStyle.CreatePreview(new NSize(szBitmapSize), Color.Black, 0);

			// clear image fill style
			imageFillStyle.Dispose();
		}

		/// <summary>
		/// A memberwise copy shares the bitmap references, so they are cleared; the clone then
		/// rebuilds its own bitmaps, and disposing one panel cannot dispose the other's images.
		/// </summary>
		public override object Clone()
		{
			NFileImagePanel clone = (NFileImagePanel)this.MemberwiseClone();

			clone.m_Bitmap = null;
			clone.m_OriginalBitmap = null;

			return clone;
		}

		public override void Dispose()
		{
			if ( m_OriginalBitmap != null )
			{
				m_OriginalBitmap.Dispose();
				m_OriginalBitmap = null;
			}
		}

		/// <summary>
		/// The preview is rebuilt from the cached original at the original's size. If no original
		/// exists yet, m_Bitmap stays null until OnRequestBitmap runs.
		/// </summary>
		public override void SetAlpha(int nAlpha)
		{
			// cache parameter
			m_nAlpha = nAlpha;
			
			// clear bitmaps
			if ( m_Bitmap != null )
			{
				m_Bitmap.Dispose();
				m_Bitmap = null;
			}

			if ( m_OriginalBitmap != null )
			{
				NImageFillStyle imageFillStyle;
				
				if ( m_bEnableAlphaChannel )
				{
					imageFillStyle = new NImageFillStyle(m_OriginalBitmap, (byte)m_nAlpha);
				}
				else
				{
					imageFillStyle = new NImageFillStyle(m_OriginalBitmap);
				}

				// create preview
				m_Bitmap = imageFillStyle.CreatePreview(new NSize(m_OriginalBitmap.Width, m_OriginalBitmap.Height), Color.Black, 0);

				// clear image fill style
				imageFillStyle.Dispose();
			}
		}

		/// <summary>
		/// The file is stretched to the exact size with no aspect ratio kept, so a 120x60 image
		/// drawn into 60x60 is squeezed to half its width.
		/// </summary>
		public Bitmap GetThumbImage(Size szBitmapSize)
		{
			Bitmap bitmapDest = new Bitmap(szBitmapSize.Width, szBitmapSize.Height, PixelFormat.Format32bppArgb);
			
			Bitmap bmpSource = new Bitmap(m_sFileName);
			Graphics gdiG = Graphics.FromImage(bitmapDest);

			gdiG.InterpolationMode = InterpolationMode.High;

			gdiG.DrawImage(bmpSource, new Rectangle(0, 0, szBitmapSize.Width, szBitmapSize.Height));
			
			gdiG.Dispose();
			bmpSource.Dispose();
			
			return bitmapDest;
		}
	}

	// helper class
	internal class NFileImageSelector : NImageSelector
	{
		public NFileImageSelector(Size panelSize, Size panelDistance, LayoutStrategy layoutStrategy)
			:
			base(panelSize, panelDistance, layoutStrategy)
		{
			// Only this constructor enables the delete button.
			Init();

			m_bAcceptDeleteButton = true;
		}

		/// <summary>
		/// Defaults to 60x60 panels spaced 2 pixels apart, laid out with horizontal overflow.
		/// </summary>
		public NFileImageSelector()
			:
			base(new Size(60, 60), // panel size
				new Size(2, 2), // distance
				LayoutStrategy.lsHorizontalOverflow) // layout strategy
		{
			Init();
		}

		internal Bitmap SelectedBitmap
		{
			// helper property - used in serialization
			get
			{
				// Returns null when nothing is selected.
				BitmapViewerPanel disposablePreview = SelectedPanel as BitmapViewerPanel;

				if ( disposablePreview == null )
				{
					return null;
				}
				else
				{
					return disposablePreview.Bitmap;
				}
			}
			set
			{
				// A null value is ignored. Any other bitmap is appended as a new panel without
				// checking for duplicates, then selected.
				if ( value == null )
				{
					return;
				}

				AddPanel( new BitmapViewerPanel(this, 4, value) );
				RearrangePanels();

				// select added panel
				SelectedPanelIndex = m_arrPanels.Count - 1;
			}
		}

		internal string SelectedFileName
		{
			// helper property - used in serialization
			get
			{
				// Returns an empty string when the selection is not a file panel, when its file no
				// longer exists, or when the check throws.
				NFileImagePanel fileNamePreview = SelectedPanel as NFileImagePanel;

				if ( fileNamePreview == null )
				{
					return "";
				}

				try
				{
					System.IO.FileInfo fileInfo = new FileInfo(fileNamePreview.FileName);

					if ( fileInfo.Exists )
					{
						return fileNamePreview.FileName;
					}

					return "";
				}
				catch( Exception )
				{
					return "";
				}
			}
			set
			{
				// Null or empty names change nothing.
				if ( value == null || value == "" )
				{
					return;
				}

				// check whether such image exists
				NFileImagePanel fileNamePreview;

				// A panel is reused only on an exact, case-sensitive path match, so the same file
				// is not listed twice.
				for( int i = 0; i < m_arrPanels.Count; i++ )
				{
					fileNamePreview = m_arrPanels[i] as NFileImagePanel;

					if ( fileNamePreview != null && fileNamePreview.FileName == value )
					{
						// select that image
						SelectedPanelIndex = i;
						return;
					}
				}

				// Panels added here are not flagged for storage, so StoreGallery skips them unless
				// StoreInGallery is set later.
				AddPanel( new NFileImagePanel(this, 4, value, "", false) );
				RearrangePanels();

				// select added panel
				SelectedPanelIndex = m_arrPanels.Count - 1;
			}
		}

		/// <summary>
		/// Builds a fresh gallery from the flagged file panels only; bitmap-only panels are never
		/// stored.
		/// </summary>
		internal void StoreGallery()
		{
			NFileImagePanel defaultPanel;

			NImageGallery fileGallery = new NImageGallery();
            
			fileGallery.Clear();

			for( int i = 0; i < m_arrPanels.Count; i++ )
			{
				defaultPanel = m_arrPanels[i] as NFileImagePanel;

				// add file paths to image gallery
				if ( defaultPanel != null && defaultPanel.StoreInGallery )
				{
					fileGallery.Add( new NImageGalleryItem(defaultPanel.FileName, defaultPanel.Alias) );
				}
			}

			// register file gallery as root
			fileGallery.RegisterAsRoot();
		}

		/// <summary>
		/// Rebuilds all panels from the gallery. Items whose file is missing, or whose path makes
		/// FileInfo throw, are dropped. Loaded items are flagged for storage so StoreGallery writes
		/// them back.
		/// </summary>
		protected void Init()
		{
			NImageGallery fileGallery = new NImageGallery();

			m_arrPanels.Clear();

			for ( int i = 0; i < fileGallery.Count; i++ )
			{
				NFileImagePanel newPanel = null;

				NImageGalleryItem imagePath = (NImageGalleryItem)fileGallery[i];

				try
				{
					System.IO.FileInfo fileInfo = new FileInfo(imagePath.FileName);

					if ( fileInfo.Exists )
					{
						newPanel = new NFileImagePanel(this, 4, imagePath.FileName, imagePath.Alias, true);
					}
				}
				catch( Exception )
				{
				}

				if ( newPanel != null )
				{
					m_arrPanels.Add( newPanel );
				}
			}

			RearrangePanels();
		}
	}
}
