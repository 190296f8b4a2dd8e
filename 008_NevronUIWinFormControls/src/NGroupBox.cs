/*
 * A group box that draws itself: a caption, with an optional 16x16 image from an ImageList in
 * front of it, sits at the top left, and the border is clipped away behind them. Measure caches
 * the caption size in m_TextSize whenever the handle, text or font changes; GetImageRect,
 * GetTextRect and DrawBorder all derive their geometry from that cached size. Colors come from the
 * control's own NPalette, whose PaletteChanged event re-runs ApplyPalette; ApplyPalette picks the
 * caption color, pushes the palette to child controls and repaints.
 */
namespace Nevron.UI.WinForm.Controls
{
	using System;
    using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;
	using System.Drawing.Drawing2D;
    using System.Drawing.Design;

	using Nevron.UI;
    using Nevron.Utility;

	[LicenseProvider(typeof(NUILicenseProvider))]
	[ToolboxBitmap(typeof(NGroupBox), @"Resources.ToolboxBitmaps.NGroupBox.bmp")]
	public class NGroupBox: GroupBox, INUpdateable, INPaletteProvider, INImageListProvider
	{
		#region Constructors

		//constructor
		public NGroupBox()
		{
            // License check runs first, before any state is set up.
            NUIManager.ValidateLicense(this.GetType(), EditionType.Pro);

			// Full user painting with double buffering; ResizeRedraw makes the border repaint
			// whenever the size changes.
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.ResizeRedraw, true);
			SetStyle(ControlStyles.SupportsTransparentBackColor, true);	
			SetStyle(ControlStyles.Opaque, false);

            m_Palette = new NUIPalette();
			m_Palette.PaletteChanged += new PaletteChangeEventHandler(OnPaletteChanged);
            m_iBackColor = m_Palette.m_ColorTable.m_ControlText.Color;

			m_TextFormat = new StringFormat();
			m_TextFormat.Alignment = StringAlignment.Center;
			m_TextFormat.LineAlignment = StringAlignment.Near;
			m_TextFormat.Trimming = StringTrimming.None;
			m_TextFormat.FormatFlags = StringFormatFlags.NoWrap;
			m_TextFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show;

			// These defaults match the DefaultValue attributes on TextOrigin and Style.
			m_TextOrigin = 6;
			m_Style = GroupBoxStyle.LineAtTop;
			m_bTransparentBackground = false;

			// Passing null keeps the palette just created and only derives the caption color and
			// updates children.
			ApplyPalette(null);
		}
		#endregion	
		
		#region Overrides

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
                m_Palette.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Clips the caption area out of the client area so the border line does not run through
		/// the text or image, then draws the image and text unclipped on top.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics g = e.Graphics;

			Rectangle borderRect = ClientRectangle;
			Rectangle textRect = GetImageAndTextRect();

			Region reg = new Region(borderRect);
			reg.Exclude(textRect);
			g.SetClip(reg, CombineMode.Replace);

			// The caption rectangle is passed so the LineAtTop style knows where its line must
			// start.
			DrawBorder(g, textRect);

			g.ResetClip();

			DrawImage(g);
			DrawText(g);
		}

		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated(e);
			Measure();
		}

		protected override void OnTextChanged(EventArgs e)
		{
			base.OnTextChanged(e);
			Measure();
		}

		/// <summary>
		/// A font change alters the caption size, so the cached size is refreshed and the control
		/// repainted.
		/// </summary>
		protected override void OnFontChanged(EventArgs e)
		{
			base.OnFontChanged(e);
			Measure();
			Invalidate();
		}

		protected override void OnParentFontChanged(EventArgs e)
		{
			base.OnParentFontChanged(e);
			Measure();
			Invalidate();
		}

		#endregion

		#region Methods

        /// <summary>
        /// Throws ArgumentException unless the source is an NGroupBox. The palette is copied into
        /// this control's existing palette object rather than replacing the reference, so the event
        /// subscription stays intact.
        /// </summary>
        public void UpdateFrom(object from)
		{
			if (!(from is NGroupBox))
				throw new System.ArgumentException("The object to update from should be a NGroupBox!");
			
            NUISystem.CopyCloneableFields(from, this);
			NGroupBox groupBox = from as NGroupBox;

			NControlHelper.CopyControlValues(groupBox, this);

			Palette.Copy(groupBox.Palette);
			ImageList = groupBox.ImageList;
			ImageIndex = groupBox.ImageIndex;
		}


		/// <summary>
		/// A null argument keeps the current palette. With the XP theme on, the caption color comes
		/// from the BUTTON theme class; otherwise it comes from the palette's ControlText color.
		/// </summary>
		public virtual void ApplyPalette(NPalette palette)
		{
			if (palette != null)
				m_Palette.Copy(palette);

			// Copy colors from Win32 if the XP theme is being used
			if (m_Palette.IsXPThemeEnabled)
			{
                m_iBackColor = NUxTheme.GetThemeColor(WindowClass.BUTTON, 4, (int)GROUPBOX_STATES.GBS_NORMAL, (int)TMT.TMT_TEXTCOLOR);
			}
			else
			{
                m_iBackColor = m_Palette.m_ColorTable.m_ControlText.Color;
			}

            NUIManager.UpdateChildControls(this, m_Palette);
			// Passing true also repaints child controls, which have just received the palette.
			Invalidate(true);
		}

		/// <summary>
		/// The border starts halfway down the caption: with a 14-pixel-high caption in a 392x96
		/// box, rect becomes (0, 7, 391, 88). The WindowsDefault scheme ignores Style.
		/// </summary>
		protected internal virtual void DrawBorder(Graphics g, Rectangle borderRect)
		{	
			Rectangle rect = ClientRectangle;
			// Inflated by one pixel so the LineAtTop line begins just past the caption: a caption
			// at (6, 0, 60, 14) gives Right 67.
			borderRect.Inflate(1, 1);
			int height = m_TextSize.Height / 2;
			rect.Y += height;
			rect.Width -= 1;
			rect.Height -= height + 1;
			Color controlColor = m_Palette.m_ColorTable.m_Control.Color;
			Color borderColor = m_Palette.m_ColorTable.m_ControlBorder.Color;


			if (m_Palette.m_Scheme == ColorScheme.WindowsDefault)
			{
				if (!m_Palette.IsXPThemeEnabled)
					NUIRenderer.DrawBorder3D(g, rect, Nevron.UI.BorderStyle3D.OuterSingleFlat, controlColor, borderColor);
				else
				{
                    int partID = (int)BUTTON_PARTS.BP_GROUPBOX;
                    int state = this.Enabled ? (int)GROUPBOX_STATES.GBS_NORMAL : (int)GROUPBOX_STATES.GBS_DISABLED;      

                    NUxTheme.DrawThemeBackground(WindowClass.BUTTON, g, partID, state, rect); 
				}
			}
			else
			{
				switch(m_Style)
				{
					case GroupBoxStyle.Default:
                        Nevron.UI.BorderStyle3D outer = Nevron.UI.BorderStyle3D.Flat;
                        NUIRenderer.DrawBorder3D(g, rect, outer, controlColor, borderColor);
						break;
					case GroupBoxStyle.LineAtTop:
                        
                        Pen p = new Pen(borderColor);

                        int x = borderRect.Right;
                        int right = this.Width;
                        g.DrawLine(p, x, rect.Top, right, rect.Top);

                        p.Dispose();
						break;
				}
			}
		}

		/// <summary>
		/// Images are drawn in their disabled form when the control is disabled.
		/// </summary>
		protected internal virtual void DrawImage(Graphics g)
		{
			Image img = GetImage();
			
			if (img == null)
				return;

			Rectangle rect = GetImageRect();
			
			NUIRenderer.DrawImage(g, img, rect, !Enabled, false);
		}

		/// <summary>
		/// The caption is drawn in m_iBackColor, the color chosen by ApplyPalette.
		/// </summary>
		protected internal virtual void DrawText(Graphics g)
		{					
			Rectangle textRect = GetTextRect();

            NGdiTextFormat textFormat = NGdiTextFormat.Default;
            int format = textFormat.FormatMask;

            NTextRenderer.DrawText(g, 
                                this.Font, textRect, this.Text, 
                                m_iBackColor, format, TextOrientation.Horizontal);
		}

		protected internal virtual void Measure()
		{
			Graphics g = CreateGraphics();

			Rectangle r = ClientRectangle;
			// The available width leaves the origin plus 10 pixels of margin, for example 392 - 6
			// - 10 = 376.
			Rectangle rect = new Rectangle(m_TextOrigin, 0, r.Width - m_TextOrigin - 10, r.Height);

            NGdiTextFormat textFormat = NGdiTextFormat.Default;
            int format = textFormat.FormatMask;
            m_TextSize = NTextRenderer.MeasureText(g, rect, this.Text, this.Font, format);
     
			// Adds 4 pixels of padding to the measured width.
			m_TextSize.Width += 4;

			g.Dispose();
		}

		protected internal virtual Rectangle GetTextRect()
		{		
			Size size = m_TextSize;
			Rectangle imageRect = GetImageRect();
			// Text follows the image with a 2-pixel gap: an image at x 6 ends at 22, so the text
			// starts at 24.
			int x = imageRect == Rectangle.Empty ? m_TextOrigin : imageRect.Right + 2;

			Rectangle rect = new Rectangle(x, 0, size.Width, size.Height);

			// Keeps the caption 4 pixels inside the right edge; for Width 100, x 24 and a measured
			// width 90, this gives 72.
			rect.Width = Math.Min(Width - x - 4, rect.Width);

			return rect;
		}

		protected internal virtual Rectangle GetImageRect()
		{
			Image img = GetImage();

			if (img == null)
				return Rectangle.Empty;

			Size size = m_TextSize;

			// Centers the 16-pixel image on the caption height: a height of 20 gives y 2, and
			// captions shorter than 16 give y 0.
			int y = Math.Max(0, (size.Height - 16) / 2);

			return new Rectangle(m_TextOrigin, y, 16, 16);
		}
		protected internal virtual Rectangle GetImageAndTextRect()
		{
			Rectangle rect = GetTextRect();
			Rectangle rect2 = GetImageRect();

			if (rect2 != Rectangle.Empty)
			{
				rect = Rectangle.Union(rect, rect2);
			}
			return rect;
		}
		
		protected internal virtual Image GetImage()
		{
			if (m_ImageList == null)
				return null;
			// An index outside the list, including the default -1, shows no image.
			if (m_ImageIndex < 0 || m_ImageIndex > m_ImageList.Images.Count - 1)
				return null;

			return m_ImageList.Images[m_ImageIndex];
		}
	

		#endregion

		#region Event Handlers
		protected virtual void OnPaletteChanged(NPalette Palette, PaletteChangeEventArgs e)
		{
			ApplyPalette(null);
		}	
		#endregion

		#region Class Members

		[Nevron.Utility.NObfuscatorVisible(false)]
		private bool ShouldSerializePalette()
		{
			return m_Palette.ShouldSerialize();
		}

		#endregion

		#region PublicProperties

        [Category("Nevron.GroupBox")]
		[Description("Gets or sets the style of the group box.")]
		[DefaultValue(GroupBoxStyle.LineAtTop)]
		public GroupBoxStyle Style
		{
			get{return m_Style;}
			set
			{
				if (m_Style == value)
					return;
				
				m_Style = value;
				Invalidate(true);
			}
		}

		[Category("Nevron.GroupBox")]
		[Description("Gets or sets the origin of the text.")]
		[DefaultValue(6)]
		public int TextOrigin
		{
			get{return m_TextOrigin;}
			set
			{
				// Negative origins are clamped to 0.
				value = Math.Max(0, value);
				m_TextOrigin = value;
				Invalidate(true);
			}
		}

		[Category("Nevron.PaletteProvider")]
		[Description("Gets or sets the NPalette used to render the control.")]
		[NRunTimeBrowsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NPalette Palette
		{
			get{return m_Palette;}
			set
			{
				if (value == null)
					throw new ArgumentException("You may not assign null as Palette.");
                
                // The new palette inherits the current inheritance setting, and the change handler
                // moves to it so the old palette no longer triggers repaints.
                value.m_PaletteInheritance = m_Palette.m_PaletteInheritance;
                m_Palette.PaletteChanged -= new PaletteChangeEventHandler(OnPaletteChanged);
                m_Palette = value;
                m_Palette.PaletteChanged += new PaletteChangeEventHandler(OnPaletteChanged);
                ApplyPalette(null);
			}
		}

		[Category("Nevron.PaletteProvider")]
		[DefaultValue(PaletteInheritance.All)]
		[Description("Gets or sets a value which Palette value will be applied on a higher level Palette change.")]
		public PaletteInheritance PaletteInheritance
		{
            // Stored on the palette itself, so it follows the palette when Palette is replaced.
            get { return Palette.m_PaletteInheritance; }
            set { Palette.m_PaletteInheritance = value; }
		}	

		[Category("Nevron.GroupBox")]
		[Description("Gets or sets the ImageList to use for displaying images.")]
		[DefaultValue(null)]
		public ImageList ImageList
		{
			get{return m_ImageList;}
            set{ m_ImageList = value;}
		}

        [Category("Nevron.GroupBox")]
		[Description("Gets or sets the image index from the imagelist.")]
		[DefaultValue(-1)]
		[Nevron.UI.NRunTimeBrowsable(true)]
        [Editor(typeof(NImageIndexEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public int ImageIndex
		{
			get{return m_ImageIndex;}
			set
			{
				if (m_ImageIndex == value)
					return;

				m_ImageIndex = value;
                // Without an ImageList no image can show, so there is nothing to repaint.
                if (m_ImageList != null)
					Invalidate(true);
			}
		}

		#endregion

		#region Fields

		[NCloneableField]
		internal GroupBoxStyle m_Style;
		[NCloneableField]
		internal int m_TextOrigin;
	
		internal StringFormat m_TextFormat = null;

		internal NPalette m_Palette;
		internal int m_ImageIndex = -1;
		internal bool m_bTransparentBackground;
		internal ImageList m_ImageList = null;

		/// <summary>
		/// Empty until the first Measure call; all layout methods read it.
		/// </summary>
		internal Size m_TextSize = Size.Empty;

        internal Color m_iBackColor;
		#endregion
	}	
}
