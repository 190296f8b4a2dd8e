/*
 * Renders and refreshes a WinForms control through the parent reference in m_Parent, using the
 * pen, brush and palette inherited from NUIRenderer. Update lets a palette-providing parent apply
 * its own palette; for any other parent it pushes m_Palette to the parent's children through
 * NUIManager. DrawParentBorder and the two scroll-corner helpers draw or measure real geometry,
 * while the background, text and info-based drawing methods are empty here for subclasses to
 * override.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Class used to render Win Forms Control.
	/// </summary>
	public class NControlRenderer : NUIRenderer
	{	
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NControlRenderer()
		{}

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="parent"></param>
		public NControlRenderer(Control parent)
		{
			m_Parent = parent;
		}

		#endregion
		#region Overrides

		/// <summary>
		/// Dispose
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// The parent reference is dropped before the base renderer is disposed, so a disposed
			// renderer no longer refers to the control.
			m_Parent = null;
			base.Dispose (disposing);
		}

		/// <summary>
		/// Updates
		/// </summary>
		public override void Update()
		{
			INPaletteProvider paletteProvider = m_Parent as INPaletteProvider;

			if (paletteProvider != null)
			{
				paletteProvider.Palette.SuspendEvents = true;

				paletteProvider.ApplyPalette(null);

				paletteProvider.Palette.SuspendEvents = false;
			}
			else
				NUIManager.UpdateChildControls(m_Parent, m_Palette);
		}
		#endregion

		#region Virtual Methods

		/// <summary>
		/// Virtual method used to draw the parent border
		/// </summary>
		protected internal virtual void DrawParentBorder(System.Drawing.Graphics g)
		{
			// Thick border look
			Rectangle r = new Rectangle(0, 0, m_Parent.Width, m_Parent.Height);
			
			// GDI+ DrawRectangle covers Width + 1 by Height + 1 pixels, so shrinking by one keeps
			// the outline inside the control: a 100 by 20 control gets an outline on columns 0 to
			// 99 and rows 0 to 19.
			r.Width --;
			r.Height --;

			this.m_Pen.Color = this.m_Palette.m_ColorTable.DefaultBorderDarkDark.Color;
			g.DrawRectangle(this.m_Pen, r);

			// The second ring, one pixel further in, is drawn in the control's BackColor, giving a
			// dark outer line with a background-coloured line inside it; m_Pen keeps that last
			// colour afterwards.
			r.Inflate(-1, -1);
			
			this.m_Pen.Color = m_Parent.BackColor;
			g.DrawRectangle(this.m_Pen, r);
		}

		/// <summary>
		/// Virtual method used to draw the parent background
		/// </summary>
		protected internal virtual void DrawParentBackground(System.Drawing.Graphics g)
		{
		}

		/// <summary>
		/// Virtual method used to draw the parent Text.
		/// </summary>
		protected internal virtual void DrawParentText(System.Drawing.Graphics g)
		{
		}

		#endregion

		#region Properies

		/// <summary>
		/// Gets or sets the control being rendered.
		/// </summary>
		public virtual Control Parent
		{
			get{return m_Parent;}
			set{m_Parent = value;}
		}

		#endregion

		#region Implementation

		protected virtual Rectangle GetScrollbarSeparatorRect(Control c, int borderWidth)
		{
			if (c == null)
			{
				return Rectangle.Empty;
			}

			bool hasHScroll = NControlHelper.HScroll(c);
			bool hasVScroll = NControlHelper.VScroll(c);
			
			// Only a control with both scroll bars has the square corner between them; otherwise
			// the result is empty.
			if (!hasHScroll || !hasVScroll)
			{
				return Rectangle.Empty;
			}

			int scrollBarSize = SystemInformation.HorizontalScrollBarHeight;
			// Coordinates come from c.Bounds, so the rectangle is in the parent's space: Right
			// 200, Bottom 100, border 2 and 17-pixel bars give x = 179, y = 79 and a 17 by 17
			// square.
			int x = c.Bounds.Right - borderWidth - SystemInformation.VerticalScrollBarWidth - 2;
			int y = c.Bounds.Bottom - borderWidth - scrollBarSize - 2;

			return new Rectangle(x, y, SystemInformation.VerticalScrollBarWidth, scrollBarSize);
		}


		#endregion

		#region Drawing methods
		public virtual void DrawBackground(Graphics g, NControlRenderInfo info)
		{
		}
		public virtual void DrawBorder(Graphics g, NControlRenderInfo info)
		{
		}

		public virtual void DrawText(Graphics g, NControlRenderInfo info)
		{
		}
		#endregion

		#region Implementation

		internal void DrawTextWithBackColor(ref Message m, Graphics g, Rectangle r, Control c)
		{
			INControlBorderProvider cbp = c as INControlBorderProvider;
			if (cbp == null)
			{
				return;
			}

			NControlBorder border = cbp.Border;

			object o = m.WParam;
			Color backColor = SystemColors.Control;


			int HScrollHeight = SystemInformation.HorizontalScrollBarHeight;
			int VScrollWidth = SystemInformation.VerticalScrollBarWidth;

			// This corner is measured from r's size in the control's own space with no extra
			// 2-pixel offset: r of 200 by 100, cached border width 2 and 17-pixel bars give a
			// square at 181, 81.
			Rectangle scrollRect = new Rectangle(r.Width - border.CachedBorderWidth - VScrollWidth, r.Height - border.CachedBorderWidth - HScrollHeight, VScrollWidth, HScrollHeight);

			this.m_Brush.Color = backColor;
			g.FillRectangle(this.m_Brush, scrollRect);
		}
		#endregion

		#region Data Members

		[NonSerialized]
		internal Control m_Parent;

		#endregion
	}
}
