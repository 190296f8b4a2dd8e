/*
 * Draws a two-pixel etched separator, horizontal or vertical, as a dark line beside a light line
 * taken from the control's own palette. Setting Orientation stores the new value and calls
 * SetSize. Every bounds change passes through SetBoundsCore, which forces the thickness axis back
 * to two pixels, so only the length can really be resized. ApplyPalette loads new colours and
 * repaints.
 */
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;

using Nevron.Xml;
using Nevron.Utility;
using Nevron.GraphicsCore;
using Nevron.Dom;
using Nevron.Persistence;
using Nevron.UI;
using Nevron.UI.WinForm.Design;
using Nevron.UI.WinForm.Controls;
using Nevron.Serialization;

namespace Nevron.UI.WinForm.Controls
{	
	#region NLineControl

    /// <summary>
    /// NLineControl offers functionality for drawing a line.
	/// </summary>
    [System.Drawing.ToolboxBitmap(typeof(NLineControl), "Resources.ToolboxBitmaps.NLineControl.bmp")]
    [System.ComponentModel.Designer(typeof(NLineControlDesigner))]
	[System.ComponentModel.LicenseProvider(typeof(NLicenseProvider))]
	public class NLineControl : System.Windows.Forms.Control, INPaletteProvider
    {
		#region Constructors

		public NLineControl()
		{
			NUIManager.ValidateLicense(this.GetType(), EditionType.Professional);

			// The line cannot be selected, and with TabStop off it never takes focus. Double
			// buffering with all painting in WM_PAINT cuts flicker, and ResizeRedraw repaints when
			// the length changes.
			SetStyle(ControlStyles.Selectable, false);
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.ResizeRedraw, true);

			this.TabStop = false;
			m_Orientation = System.Windows.Forms.Orientation.Horizontal;
			m_Palette = new NUIPalette();
		}
		#endregion

		#region Overrides

		protected override Size DefaultSize
		{
			get
			{
				int nLineHeight = 2;

				if (m_Orientation == System.Windows.Forms.Orientation.Horizontal) 
					return new Size(100, nLineHeight);
				else
					return new Size(nLineHeight, 100);
			}
		}

		protected virtual void SetSize()
		{
		
			// The thickness of two matches the two one-pixel lines OnPaint draws at offsets 0 and
			// 1.
			int nLineHeight = 2;

			switch (m_Orientation)
			{
				case Orientation.Horizontal :
					// Assigning Size goes through SetBoundsCore, which applies the same thickness
					// clamp.
					this.Size = new Size(this.Width, nLineHeight);
					break;
				case Orientation.Vertical :
					this.Size = new Size(nLineHeight, Height);
					break;
			}
		}

		/// <summary>
		/// The caller's value for the thickness axis is replaced, while the length passes through.
		/// For example, a horizontal SetBounds(0, 0, 200, 30) ends up 200x2.
		/// </summary>
		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			int nLineHeight = 2;
        
			switch (m_Orientation)
			{
				case Orientation.Horizontal :
					height = nLineHeight;
					break;
				case Orientation.Vertical :
					width = nLineHeight;
					break;
			}
			base.SetBoundsCore(x, y, width, height, specified);
		}

		protected override void OnPaint(System.Windows.Forms.PaintEventArgs e)
		{
			System.Drawing.Graphics g = e.Graphics;
			// Each orientation branch sets its own colour before drawing, so the initial colour is
			// never drawn. If neither case matches, nothing is drawn and the pen is still
			// disposed.
			System.Drawing.Pen pen = new System.Drawing.Pen(this.m_Palette.m_ColorTable.TabGroupBorder.Color);
			System.Drawing.Rectangle rect = this.ClientRectangle;

			switch (this.m_Orientation)
			{
				case Orientation.Horizontal :
					pen.Color = this.m_Palette.m_ColorTable.m_Control.Dark;
					// The dark line on the first row and the light line just below it give the
					// etched look.
					g.DrawLine(pen, rect.Left, rect.Top,  rect.Right, rect.Top);

					pen.Color = this.m_Palette.m_ColorTable.m_Control.LightLight;
					g.DrawLine(pen, rect.Left, rect.Top + 1,  rect.Right, rect.Top + 1);
					break;
				case Orientation.Vertical :
					pen.Color = this.m_Palette.m_ColorTable.m_Control.Dark;
					g.DrawLine(pen, rect.Left, rect.Top,  rect.Left, rect.Bottom);

					pen.Color = this.m_Palette.m_ColorTable.m_Control.LightLight;
					g.DrawLine(pen, rect.Left + 1, rect.Top,  rect.Left + 1, rect.Bottom);
					break;
			}
			pen.Dispose();
		}

		#endregion
	
		#region Dispose

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			base.Dispose(disposing);
		}
		#endregion

		#region INPaletteProvider implementation
        internal System.Windows.Forms.Orientation m_Orientation;
        internal NPalette m_Palette;

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NPalette Palette
		{
			get
			{
				return this.m_Palette;
			}
			// The setter ignores its value, so colours change only through ApplyPalette.
			set
			{
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]		
		public PaletteInheritance PaletteInheritance
		{
			get
			{
				return m_Palette.m_PaletteInheritance;
			}
			set
			{
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ApplyPalette(NPalette palette)
		{
			// A null palette leaves the current colours as they are but still repaints. A non-null
			// one is handed to Copy on the owned palette instead of replacing the reference.
			if (palette != null) this.m_Palette.Copy(palette);

			this.Invalidate(true);
		}
		#endregion

		#region Props
		[Category("Nevron.LineControl"), 
		Description("Gets or sets the orientation of the NLineControl."),
		DefaultValue(Orientation.Horizontal)]
		public System.Windows.Forms.Orientation Orientation
		{
			get
			{
				return this.m_Orientation;
			}
			set
			{
				// SetSize runs only on a real change. Switching a 100x2 horizontal line to
				// vertical makes SetSize ask for Size(2, Height) = 2x2, so the length must be set
				// again afterwards.
				if (value != this.m_Orientation)
				{
					this.m_Orientation = value;
					SetSize();
				}
			}
		}

		#endregion
    }
	#endregion
}
