using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Design;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.Runtime.CompilerServices;

using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.UI;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	internal class NFillStyleButton : NStyleButton
	{
		protected NFillStyle	m_FillStyle;
		protected Bitmap		m_BitmapPreview;

		public NFillStyleButton()
		{
			ButtonImageType = ButtonImageType.None;
			
			// draw bound rect
			m_bDrawImageBoundRect = true;

			m_FillStyle = new NColorFillStyle();
			
			// default fill style
			DefaultFillStyle = null;
		}

		public override void Refresh ()
		{
			// clear the preview
			ClearBitmap();

			// call the base class's method
			base.Refresh ();
		}

		/// <summary>
		/// Any assignment, even of the same style, raises the change event and clears the cached
		/// preview.
		/// </summary>
		internal NFillStyle FillStyle
		{
			get
			{
				return m_FillStyle;
			}
			set
			{
				// assign the style
				m_FillStyle = value;

				// fire event
				OnFillStyleChanged();

				// repaint
				Refresh();
			}
		}

		/// <summary>
		/// A null fill style falls back to the default style; if both are null only the base border
		/// is drawn.
		/// </summary>
		protected override void OnPaint(object sender, PaintEventArgs e)
		{
			// get draw rectangle
			Rectangle rect = GetDrawRectangle();

            NFillStyle fillStyle = (m_FillStyle == null) ? DefaultFillStyle : m_FillStyle;

			if ( fillStyle != null )
			{
				// The preview is cached at the current rectangle size and is only rebuilt after
				// Refresh clears it.
				if ( m_BitmapPreview == null)
				{
					// create preview
					m_BitmapPreview = fillStyle.CreatePreview(new NSize(rect.Size), Color.Black, 0);
				}

				// draw preview
				e.Graphics.DrawImage(m_BitmapPreview, rect);
			}
			
			// call the base class's method - the border and rectangle will be drawn over the preview
			base.OnPaint (sender,e);
		}

		protected override void OnClick(object sender, EventArgs e)
		{
			bool bDefaultStyle;
			NFillStyle style;

			// get prefered style
			if ( m_FillStyle == null )
			{
				style = DefaultFillStyle;
				// Editing the default style is flagged so the editor can tell that no explicit
				// style was set.
				bDefaultStyle = true;
			}
			else
			{
				style = m_FillStyle;
				bDefaultStyle = false;
			}
			
            NFillStyle resultFillStyle;
			
			// The style is replaced only when the editor reports acceptance; a cancelled edit
			// leaves it as it was.
			if ( NFillStyleTypeEditor.Edit(style, bDefaultStyle, out resultFillStyle) )
			{
				// assign new style
				FillStyle = resultFillStyle;
			}
		}

		protected void OnFillStyleChanged()
		{
			if ( FillStyleChanged != null )
			{
				// The event is raised with null arguments, so handlers must not rely on them.
				FillStyleChanged(this, null);
			}
		}

		protected void ClearBitmap()
		{
			if ( m_BitmapPreview != null )
			{
				m_BitmapPreview.Dispose();
				m_BitmapPreview = null;
			}
		}

        internal NFillStyle DefaultFillStyle;

		/// <summary>
		/// Occurs when the FillStyle property has changed
		/// </summary>
		internal event EventHandler FillStyleChanged;
	}
}
