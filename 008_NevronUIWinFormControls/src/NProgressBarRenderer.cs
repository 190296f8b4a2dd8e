/*
 * Paints a progress bar and also defines several small WinForms support types. DrawBackground
 * clears the area and, through UpdateRenderInfo, stores the filled rectangle and the rounded
 * percentage in the render info. DrawProgress then reads those values to draw the fill, optional
 * segment lines and centred text. The fill is either an XP theme chunk or a solid or gradient
 * fill, and the text changes colour where it overlaps the fill. The other types are a serializable
 * image-list snapshot, a list box of image indices headed by a "(None)" row, a property-grid user
 * control, global menu options edited through a copy, a set of per-command event switches and a
 * horizontal scroll info.
 */
using System;
using System.Reflection;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Nevron.GraphicsCore;
using Nevron.Utility;
using Nevron.Dom;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
    #region NProgressBarRenderer

    /// <summary>
    /// Reads its colours from m_Palette. Takes its geometry and settings from an
    /// NProgressBarRenderInfo, whose m_ProgressRect and m_nPercentage are filled in by
    /// UpdateRenderInfo during DrawBackground.
    /// </summary>
    public class NProgressBarRenderer : NUIRenderer
    {
        #region Constructors

        public NProgressBarRenderer()
        {
        }

        #endregion

        #region Render Methods

        /// <summary>
        /// Passes the client rectangle, shrunk by one pixel in width and height, to DrawBorder3D,
        /// with the button shadow colour for both edge colours.
        /// </summary>
        public virtual void DrawBorder(Graphics g, NProgressBarRenderInfo info)
        {
            Rectangle rect = info.m_ClientRect;
            // Rectangle outlines extend one pixel past Width and Height, so trimming them keeps a
            // border along the right and bottom edges inside the client area.
            rect.Width--;
            rect.Height--;

            Color cShadow = info.m_cButtonShadow;

            DrawBorder3D(g, rect, info.m_Border, cShadow, cShadow);
        }
        /// <summary>
        /// Computes the progress geometry first, then clears to the light button face colour. It
        /// adds the themed bar background only when the XP scheme is active and the info holds a
        /// theme handle.
        /// </summary>
        public virtual void DrawBackground(Graphics g, NProgressBarRenderInfo info)
        {
            // Must run before DrawProgress, because it sets info.m_ProgressRect and
            // info.m_nPercentage, which the fill and text methods read.
            UpdateRenderInfo(info);

            // The themed path needs both the OriginalXP scheme and XP themes enabled; the same
            // test is repeated in DrawProgress, UpdateRenderInfo and GetTextHighlightColor.
            bool bDrawXP = m_Palette.Scheme == ColorScheme.OriginalXP && m_Palette.IsXPThemeEnabled;

            // background
            Color cBack = m_Palette.m_ColorTable.ButtonFaceLight.Color;
            g.Clear(cBack);

            if (!bDrawXP)
                return;

            // A zero theme handle means there is nothing to draw the themed part with, so only the
            // plain cleared background remains.
            if (info.m_hTheme == IntPtr.Zero)
                return;

            // draw only the XP background
            NUxTheme.DrawThemeBackground(WindowClass.ProgressBar, g, PP.PP_BAR, 1, info.m_BackgroundRect);
        }
        /// <summary>
        /// Chooses between the themed chunk and the palette-based fill. Text is drawn last in both
        /// branches so that it sits on top of the fill.
        /// </summary>
        public virtual void DrawProgress(Graphics g, NProgressBarRenderInfo info)
        {
            bool bDrawXP = m_Palette.Scheme == ColorScheme.OriginalXP && m_Palette.IsXPThemeEnabled;

            // The themed branch ignores m_Style and the segment setting; the theme chunk supplies
            // its own look.
            if (bDrawXP)
            {
                DrawProgressWinDef(g, info);
                DrawProgressText(g, info);
                return;
            }

            // draw progress
            switch (info.m_Properties.m_Style)
            {
                // Only Gradient and Solid produce a fill here; any other style value draws no
                // fill, yet segments and text still follow.
                case ProgressBarStyle.Gradient:
                    DrawProgressGradient(g, info);
                    break;
                case ProgressBarStyle.Solid:
                    DrawProgressSolid(g, info);
                    break;
            }

            // Separator lines are drawn over the fill, so they must come after it.
            if (info.m_Properties.segmentsEnabled)
                DrawProgressSegments(g, info);

            DrawProgressText(g, info);
        }

        // auxs
        protected virtual void DrawProgressSolid(Graphics g, NProgressBarRenderInfo info)
        {
            // The shared m_Brush is recoloured on every use, so no colour carries over between
            // calls.
            m_Brush.Color = GetProgressColor();
            g.FillRectangle(m_Brush, info.m_ProgressRect);
        }
        /// <summary>
        /// Cuts the fill into blocks by drawing lines in the light button face colour every
        /// segmentStepWidth pixels.
        /// </summary>
        protected virtual void DrawProgressSegments(Graphics g, NProgressBarRenderInfo info)
        {
            int nSegmentWidth = info.m_Properties.segmentStepWidth;
            // Steps narrower than 4 pixels draw no segments at all.
            if (nSegmentWidth < 4)
                return;

            Rectangle r = info.m_ProgressRect;

            int nOffset = 0;
            int nMax = 0;

            // x1 holds r.Top and y1 holds r.Left. The horizontal loop uses x1 to y2 as each line's
            // vertical extent. The vertical loop uses y1 to x2 as the horizontal extent and x1 as
            // its stop value.
            int x1 = r.Top;
            int y1 = r.Left;
            int x2 = r.Right - 1;
            int y2 = r.Bottom;

            m_Pen.Color = m_Palette.m_ColorTable.ButtonFaceLight.Color;
            switch (info.m_Properties.m_Orientation)
            {
                // Example with Left 0, Right 30 and step 10: the offsets are 10, 20 and 30, giving
                // lines at x 9, 19 and 29, and the loop stops at 40.
                case Orientation.Horizontal:
                    // begin at 4, since 0-3 are the progress sign
                    nOffset = r.Left + nSegmentWidth;
                    nMax = r.Right;

                    while (nOffset <= nMax)
                    {
                        g.DrawLine(m_Pen, nOffset - 1, x1, nOffset - 1, y2);
                        nOffset += info.m_Properties.segmentStepWidth;
                    }
                    break;

                case Orientation.Vertical:
                    // begin at 4, since 0-3 are the progress sign
                    nOffset = r.Bottom - nSegmentWidth;
                    nMax = r.Top;
                    while (nOffset >= x1)
                    {
                        g.DrawLine(m_Pen, y1, nOffset + 1, x2, nOffset + 1);
                        nOffset -= info.m_Properties.segmentStepWidth;
                    }
                    break;
            }
        }
        /// <summary>
        /// Fills the progress rectangle with a three-stop gradient from GetBlend. An empty
        /// rectangle is skipped, which also avoids building a brush on a zero-sized area.
        /// </summary>
        protected virtual void DrawProgressGradient(Graphics g, NProgressBarRenderInfo info)
        {
            Rectangle r = info.m_ProgressRect;

            if (r.Width == 0 || r.Height == 0)
                return;

            LinearGradientBrush fillBrush;
            Orientation orientation = info.m_Properties.m_Orientation;
            
            // The gradient runs across the bar's thickness: at 0 degrees (left to right) for a
            // vertical bar and at 90 degrees (top to bottom) for a horizontal one.
            if (orientation == Orientation.Vertical)
                fillBrush = new LinearGradientBrush(r, Color.Empty, Color.Empty, 0.0f);
            else
                fillBrush = new LinearGradientBrush(r, Color.Empty, Color.Empty, 90.0f);

            // The Color.Empty end colours given to the constructor are replaced by this
            // multi-colour blend.
            fillBrush.InterpolationColors = GetBlend();

            g.FillRectangle(fillBrush, r);

            fillBrush.Dispose();
        }
        /// <summary>
        /// Draws the themed progress chunk. It returns without drawing when there is no theme
        /// handle or when the fill has zero length along the bar.
        /// </summary>
        protected virtual void DrawProgressWinDef(Graphics g, NProgressBarRenderInfo info)
        {
            if (info.m_hTheme == IntPtr.Zero)
                return;

            int nPart = 0;

            Rectangle r = info.m_ProgressRect;
            switch (info.m_Properties.m_Orientation)
            {
                case Orientation.Horizontal:
                    if (r.Width == 0)
                        return;

                    nPart = PP.PP_CHUNK;
                    break;

                case Orientation.Vertical:
                    if (r.Height == 0)
                        return;

                    nPart = PP.PP_CHUNKVERT;
                    break;
            }

            // A horizontal chunk is drawn straight into the progress rectangle. A vertical chunk
            // is first drawn into an off-screen bitmap.
            if (info.m_Properties.m_Orientation == Orientation.Horizontal)
                NUxTheme.DrawThemeBackground(WindowClass.ProgressBar, g, nPart, 1, info.m_ProgressRect);
            else
            {
                // create a dummy rectangle for Windows
                Rectangle rDummy = new Rectangle(0, 0, r.Width + 1, r.Height + 1);
                // The bitmap has the fill's size, while the themed chunk is drawn into a rectangle
                // one pixel larger in each direction.
                Bitmap b = new Bitmap(r.Width, r.Height);
                Graphics gt = Graphics.FromImage(b);
                NUxTheme.DrawThemeBackground(WindowClass.ProgressBar, gt, nPart, 1, rDummy);

                // draw the image to the surface with the progress rectangle
                Matrix m = g.Transform;
                Matrix mt = new Matrix();
                // Rotation is prepended, so image points are turned half a turn and then moved to
                // r's bottom-right corner; the bitmap lands back over r, flipped both ways.
                mt.Translate(r.Right, r.Bottom);
                mt.Rotate(-180, MatrixOrder.Prepend);
                g.Transform = mt;
                g.DrawImage(b, new Rectangle(0, -1, r.Width + 1, r.Height + 1));
                gt.Dispose();
                b.Dispose();
                // Restores the caller's transform so that later drawing on g is not rotated.
                g.Transform = m;

                // clean up
                mt.Dispose();
            }
        }
        /// <summary>
        /// Draws the label only when showTextEnabled is set and a text rectangle can be computed; a
        /// null font yields Rectangle.Empty.
        /// </summary>
        protected virtual void DrawProgressText(Graphics g, NProgressBarRenderInfo info)
        {
            if (!info.m_Properties.showTextEnabled)
                return;

            // get the text rectangle
            Rectangle r = GetTextRect(g, info);
            if (r == Rectangle.Empty)
                return;

            // s_StringFormat is a static shared object, so the vertical-direction flag is set or
            // cleared on every call rather than left from an earlier one.
            if (info.m_Properties.m_Orientation == Orientation.Vertical)
                s_StringFormat.FormatFlags |= StringFormatFlags.DirectionVertical;
            else
                s_StringFormat.FormatFlags &= ~StringFormatFlags.DirectionVertical;

            // draw the text
            string text = (info.m_Properties.m_sText.Length == 0) ? 
                info.m_nPercentage.ToString() + "%" : 
                info.m_Properties.m_sText;

            // The text is drawn in a single colour when it does not touch the fill or when the
            // style is Gradient.
            if (!info.m_ProgressRect.IntersectsWith(r) || info.m_Properties.m_Style == ProgressBarStyle.Gradient)
            {
                m_Brush.Color = m_Palette.m_ColorTable.ButtonText.Color;
                g.DrawString(text, info.m_Font, m_Brush, r, s_StringFormat);
            }
            else
            {
                // highlight part intersecting progress rectangle
                g.SetClip(info.m_ProgressRect);
                m_Brush.Color = GetTextHighlightColor();
                g.DrawString(text, info.m_Font, m_Brush, r, s_StringFormat);

                // text not covered
                Region regNew = new Region(r);
                Rectangle sect = Rectangle.Intersect(info.m_ProgressRect, r);
                regNew.Exclude(sect);

                // Complement sets the clip to the new region minus the existing one (the fill).
                // The second pass therefore draws only the text area outside the fill, in the
                // normal text colour.
                g.SetClip(regNew, CombineMode.Complement);
                m_Brush.Color = GetTextColor();
                g.DrawString(text, info.m_Font, m_Brush, r, s_StringFormat);
            }
        }
        /// <summary>
        /// Fills the progress rectangle with a gradient that is mostly the highlight colour in the
        /// middle and fades toward the dark button face near both edges of the bar's thickness.
        /// </summary>
        protected virtual void DrawProgressGlass(Graphics g, NProgressBarRenderInfo info)
        {
            Rectangle r = info.m_ProgressRect;
            if (r.Width == 0 || r.Height == 0)
                return;

            Rectangle rCalc;
            float nAngle = 0;

            // create the blend
            Blend b = new Blend();
            // Factors 0.1 at the ends and 1 between 0.3 and 0.7 keep the central 40 percent fully
            // in the second colour.
            b.Positions = new float[] { 0, 0.3f, 0.7f, 1 };
            b.Factors = new float[] { 0.1f, 1, 1, 0.1f };

            Orientation orientation = info.m_Properties.m_Orientation;
            // The brush rectangle matches the bar's full thickness and is c_GlassHeight long. With
            // the angle chosen, the gradient spans the thickness, and the brush tiles along the
            // length without visible seams.
            if (orientation == Orientation.Horizontal)
            {
                nAngle = 90;
                rCalc = new Rectangle(r.Left, r.Top, c_GlassHeight, r.Height);
            }
            else
                rCalc = new Rectangle(r.Left, r.Top, r.Width, c_GlassHeight);

            // create the colors
            Color c1 = m_Palette.m_ColorTable.ButtonFaceDark.Color;
            Color c2 = m_Palette.m_ColorTable.HighlightColor.Color;

            // create the brush
            LinearGradientBrush br = new LinearGradientBrush(rCalc, c1, c2, nAngle);
            br.Blend = b;

            // draw the glass
            g.FillRectangle(br, r);

            br.Dispose();
        }

        // render helper methods
        protected virtual ColorBlend GetBlend()
        {
            // Builds progress colour, then light button face, then progress colour at positions 0,
            // 0.5 and 1, giving a bar that is lighter in the middle.
            ColorBlend cb = new ColorBlend();

            float[] arrOffsets = new float[3];
            arrOffsets[0] = 0;
            arrOffsets[1] = .5f;
            arrOffsets[2] = 1;

            Color c = GetProgressColor();

            Color[] arrColors = new Color[3];
            arrColors[0] = c;
            arrColors[1] = m_Palette.m_ColorTable.ButtonFaceLight.Color;
            arrColors[2] = c;

            cb.Colors = arrColors;
            cb.Positions = arrOffsets;

            return cb;
        }
        protected virtual Color GetProgressColor()
        {
            return m_Palette.m_ColorTable.HighlightColor.Color;
        }
        protected virtual Color GetTextColor()
        {
            return m_Palette.m_ColorTable.ButtonText.Color;
        }
        /// <summary>
        /// In themed mode the highlighted part of the text uses ButtonText, otherwise the colour
        /// table's m_ControlText.
        /// </summary>
        protected virtual Color GetTextHighlightColor()
        {
            bool bUsesThemes = (m_Palette.Scheme == ColorScheme.OriginalXP) && m_Palette.IsXPThemeEnabled;
            return (bUsesThemes) ?
                m_Palette.m_ColorTable.ButtonText.Color :
                m_Palette.m_ColorTable.m_ControlText.Color;
        }
        /// <summary>
        /// Measures the label with the shared format and centres it in m_BackgroundRect along the
        /// bar. The rectangle is clamped so it never starts before or extends past the available
        /// length.
        /// </summary>
        protected virtual Rectangle GetTextRect(Graphics g, NProgressBarRenderInfo info)
        {
            if (info.m_Font == null)
                return Rectangle.Empty;

            if (info.m_Properties.m_Orientation == Orientation.Vertical)
                s_StringFormat.FormatFlags |= StringFormatFlags.DirectionVertical;
            else
                s_StringFormat.FormatFlags &= ~StringFormatFlags.DirectionVertical;

            string text = (info.m_Properties.m_sText.Length == 0) ? 
                info.m_nPercentage.ToString() + "%" : info.m_Properties.m_sText;

            // measure the text
            SizeF sz = MeasureText(g, text, info.m_Font, s_StringFormat);

            // calculate avalilable space
            Rectangle rAvail = info.m_BackgroundRect;

            // initialize the rectangle
            Rectangle rText = Rectangle.Empty;
            int x = 0, y = 0, w = 0, h = 0; // default to a 0 rectangle

            switch (info.m_Properties.m_Orientation)
            {
                case Orientation.Horizontal:
                    // Example: an available width of 200 and a text width of 40 give x = Left + 80
                    // and w = 40. A text width of 250 gives x = Left, since Left − 25 is smaller,
                    // and w = 200.
                    x = Math.Max(rAvail.Left, rAvail.Left + (rAvail.Width - (int)sz.Width) / 2);
                    y = rAvail.Top;
                    w = Math.Min(rAvail.Width, (int)sz.Width);
                    h = rAvail.Height;
                    break;

                case Orientation.Vertical:
                    // The vertical case spans the full width shifted 2 pixels left, and is centred
                    // and clamped on the height as the horizontal case is on the width.
                    x = rAvail.Left - 2;
                    y = Math.Max(rAvail.Top, rAvail.Top + (rAvail.Height - (int)sz.Height) / 2);
                    w = rAvail.Width;
                    h = Math.Min(rAvail.Height, (int)sz.Height);
                    break;
            }
            rText = new Rectangle(x, y, w, h);

            return rText;
        }
        /// <summary>
        /// Turns current, minimum and maximum into a fraction of the background length and stores
        /// the filled rectangle and the rounded percentage in the info.
        /// </summary>
        protected void UpdateRenderInfo(NProgressBarRenderInfo info)
        {
            // calculate progress
            Rectangle rProgress = Rectangle.Empty;
            Rectangle r = info.m_BackgroundRect;
            bool bDrawXP = m_Palette.Scheme == ColorScheme.OriginalXP && m_Palette.IsXPThemeEnabled;
            float nVal = info.m_Properties.currentValue - info.m_Properties.minimumValue;
            float nMax = info.m_Properties.maximumValue - info.m_Properties.minimumValue;

            // Example: minimum 0, maximum 200 and current 50 give a fraction of 0.25 and a
            // percentage of 25. No clamping is applied, so a value outside the range gives a
            // fraction below 0 or above 1.
            float nFraction = nVal / nMax;

            // calculate the percentage
            info.m_nPercentage = (int)System.Math.Round(nFraction * 100);

            RectangleF rfBack = new RectangleF(r.Location, r.Size);

            // Themed drawing insets the usable area by 3 pixels on every side, leaving room for
            // the theme's bar frame.
            if (bDrawXP)
            {
                rfBack.Inflate(-3, -3);
                r.Inflate(-3, -3);
            }

            switch (info.m_Properties.m_Orientation)
            {
                case Orientation.Horizontal:
                    // right
                    float w = nFraction * rfBack.Width;
                    // Horizontal fill grows from the left. Example: a width of 100 with the XP
                    // inset becomes 94, and 0.25 × 94 = 23.5, which Math.Round (ties to even)
                    // turns into 24.
                    rProgress = new Rectangle(r.Left, r.Top, (int)Math.Round(w), r.Height);
                    break;

                case Orientation.Vertical:
                    // bottom
                    float h = nFraction * rfBack.Height;
                    int heightInt = (int)Math.Round(h);
                    // Vertical fill grows upward, so the top is the bottom edge minus the rounded
                    // height.
                    rProgress = new Rectangle(r.Left, r.Bottom - heightInt, r.Width, heightInt);
                    break;
            }

            // update info
            info.m_ProgressRect = rProgress;
        }
        #endregion

        #region Internal Data
        /// <summary>
        /// Length in pixels of the gradient brush rectangle used by DrawProgressGlass.
        /// </summary>
        internal static int c_GlassHeight = 12;
        // The format of the progress text: centred on both axes.
        internal static StringFormat s_StringFormat = CreateStringFormat();

        /// <summary>
        /// Both Alignment and LineAlignment are centred, so the text sits in the middle of the
        /// rectangle from GetTextRect.
        /// </summary>
        static StringFormat CreateStringFormat()
        {
            StringFormat format = new StringFormat();
            format.Alignment = StringAlignment.Center;
            format.LineAlignment = StringAlignment.Center;
            return format;
        }
        #endregion
    }
    #endregion

    #region NImageListData

    /// <summary>Implements a data structure that can save and load an image list.</summary>
    [Serializable]
    public class NImageListData : NSerializationData
    {
        #region Constructors

        /// <summary>Default constructor.</summary>
        public NImageListData()
        {
        }
        /// <summary>Constructor that accepts an image list to store.</summary>
        public NImageListData(ImageList list)
        {
            m_ImageList = list;

            SaveData();
        }

        #endregion
        
        #region NSerializationData Overrides

        /// <summary>
        /// Records the list's runtime type, transparent colour, image size, image stream and colour
        /// depth. It does nothing while no list is attached.
        /// </summary>
        public override void SaveData()
        {
            if (m_ImageList == null)
                return;

            // Keeping the runtime type lets CreateObject rebuild the same ImageList subclass.
            m_Type = m_ImageList.GetType();

            m_TransparentColor = m_ImageList.TransparentColor;
            m_ImageSize = m_ImageList.ImageSize;
            m_Stream = m_ImageList.ImageStream;
            m_ColorDepth = m_ImageList.ColorDepth;
        }
        /// <summary>
        /// Writes the stored settings back into the attached list; without a list it does nothing.
        /// </summary>
        public override void LoadData()
        {
            if (m_ImageList == null)
                return;

            m_ImageList.TransparentColor = m_TransparentColor;
            m_ImageList.ImageSize = m_ImageSize;
            m_ImageList.ColorDepth = m_ColorDepth;
            // The stream is assigned after size and colour depth, which rebuild the list's
            // contents; assigning it earlier would let those setters drop the restored images.
            m_ImageList.ImageStream = m_Stream;
        }
        /// <summary>
        /// Creates a new list of the recorded type (non-public constructors allowed), then fills it
        /// through LoadData; the type must have been set by SaveData.
        /// </summary>
        public override object CreateObject()
        {
            m_ImageList = (ImageList)Activator.CreateInstance(m_Type, true);

            LoadData();

            return m_ImageList;
        }

        #endregion

        #region Data Members

        internal ColorDepth m_ColorDepth;
        internal Size m_ImageSize;
        internal Color m_TransparentColor;
        internal ImageListStreamer m_Stream;

        /// <summary>
        /// Excluded from serialization, so after deserialization the list is null and Save/LoadData
        /// return early until CreateObject or the ImageList setter supplies one.
        /// </summary>
        [NonSerialized]
        internal ImageList m_ImageList;

        #endregion

        #region Properties

        /// <summary>Gets/Sets the image list this data structure contains.</summary>
        public ImageList ImageList
        {
            get
            {
                return m_ImageList;
            }
            set
            {
                m_ImageList = value;
            }
        }

        #endregion
    }
    #endregion

    #region NImageIndexListBox

    /// <summary>Displays an image list as a list image list indices.</summary>
    [ToolboxItem(false)]
    public class NImageIndexListBox : NListBox
    {
        #region Constructors

        /// <summary>Constructor that accepts an INImageListProvider instance.</summary>
        public NImageIndexListBox(INImageListProvider provider)
        {
            // Reads the provider's image list once; later changes to the provider's list are not
            // picked up by this list box.
            m_ImageList = provider.ImageList;
            Populate();

            // Takes on the provider's palette only when the provider also implements
            // INPaletteProvider.
            if (provider is INPaletteProvider)
                m_Renderer.m_Palette.Copy(((INPaletteProvider)provider).Palette);

            // Height is one row per item capped at 150. Example: 10 images give 11 items; with
            // ItemHeight 16 that is 176, so the height becomes 150 and the width is fixed at 100.
            int height = Math.Min(150, Items.Count * ItemHeight);
            this.Size = new Size(100, height);
        }

        #endregion

        #region Methods

        // helpers
        internal void Populate()
        {
            // Adds the "(None)" row first, then one row per image; each row's m_Tag holds its
            // image index, which is one less than its list position.
            int nCount = m_ImageList.Images.Count;

            NListBoxItem none = new NListBoxItem("(None)");
            Items.Add(none);

            for (int i = 0; i < nCount; i++)
            {
                NListBoxItem item = new NListBoxItem(i);

                // remember the index relative to the image list
                item.m_Tag = i;

                Items.Add(item);
            }
        }
        /// <summary>
        /// Indices outside 0 to Count − 1 (such as −1) leave the selection unchanged, including any
        /// "(None)" selection.
        /// </summary>
        internal void SelectImageIndex(int index)
        {
            if ((index < 0) || (index > m_ImageList.Images.Count - 1))
                return;

            // SelectedIndex is set to the image index plus one, because of the "(None)" row at
            // item 0.
            this.SelectedIndex = index + 1;
            this.TopIndex = index + 1;
        }

        #endregion
    }
    #endregion

    #region NPropertyEditor

    /// <summary>Defines a class that can be used to edit CLR objects in a grid view.</summary>
    [ToolboxItem(false)]
    public class NPropertyEditor : UserControl
    {
        #region Constructors

        /// <summary>
        /// Builds the grid and then fills the parent, so the editor takes the whole host area.
        /// </summary>
        public NPropertyEditor()
        {
            InitializeComponent();

            Dock = DockStyle.Fill;
        }

        #endregion
        
        #region Methods

        /// <summary>Edites the specified object.</summary>
        public void EditObject(object obj)
        {
            // The grid shows and edits the given object directly, so changes apply to it at once.
            m_PropertyGrid.SelectedObject = obj;
        }

        #endregion

        #region Data Members
        private System.ComponentModel.Container components = null;
        private PropertyGrid m_PropertyGrid;
        #endregion

        #region Component Designer generated code

        /// <summary>Initializes this instance.</summary>
        private void InitializeComponent()
        {
            this.m_PropertyGrid = new System.Windows.Forms.PropertyGrid();
            this.SuspendLayout();
            // 
            // m_PropertyGrid
            // 
            this.m_PropertyGrid.CommandsVisibleIfAvailable = true;
            this.m_PropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_PropertyGrid.LargeButtons = false;
            this.m_PropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
            this.m_PropertyGrid.Location = new System.Drawing.Point(0, 0);
            this.m_PropertyGrid.Name = "m_PropertyGrid";
            this.m_PropertyGrid.Size = new System.Drawing.Size(280, 224);
            this.m_PropertyGrid.TabIndex = 0;
            this.m_PropertyGrid.Text = "propertyGrid1";
            this.m_PropertyGrid.ToolbarVisible = false;
            this.m_PropertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
            this.m_PropertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
            // 
            // NPropertyEditor
            // 
            this.Controls.Add(this.m_PropertyGrid);
            this.Name = "NPropertyEditor";
            this.Size = new System.Drawing.Size(280, 224);
            this.ResumeLayout(false);

        }
        #endregion
        
        #region Cleanup
        
        /// <summary>
        /// Disposes the designer component container when disposing from code, then the base
        /// control, which owns the grid.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
                components.Dispose();

            base.Dispose(disposing);
        }
        #endregion
    }
    #endregion

    #region NGlobalMenuOptions

    /// <summary>
    /// Holds the menu animation, shadow, drop-down delay and default menu type settings, edited
    /// through a property page or a modal dialog.
    /// </summary>
    [Editor(typeof(NGlobalMenuOptionsEditor), typeof(UITypeEditor))]
    public class NGlobalMenuOptions : INPropertyPageProvider
    {
        #region Constructors

        public NGlobalMenuOptions()
        {
            Reset();
        }
        public override string ToString()
        {
            return "Global Menus Options";
        }
        /// <summary>
        /// Uses reflection to copy every public and non-public instance field of this object's
        /// runtime type from props, so fields added later are copied without changing this method.
        /// </summary>
        public void Copy(NGlobalMenuOptions props)
        {
            BindingFlags flags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;

            FieldInfo[] fields = GetType().GetFields(flags);

            for (int i = 0; i < fields.Length; i++)
                fields[i].SetValue(this ,fields[i].GetValue(props));
        }

        #endregion

        #region Public Methods

        // default menu options
        public void Reset()
        {
            // Default values: fade animation, a 4 pixel shadow shown, 150 ms animation, 250 ms
            // drop-down delay, dark shadow at alpha 100 and NMenuWindow menus. All are assigned to
            // fields, bypassing the setters' range checks, and lie inside those ranges.
            m_eAnimation = MenuAnimation.Fade;

            m_nShadowOffset = 4;
            m_bShowShadow = true;
            m_nAnimationLength = 150;

            m_nDropDownDelay = 250;

            m_clrShadow = Color.FromArgb(100, SystemColors.ControlDarkDark);

            m_DefaultDropDownMenuType = typeof(NMenuWindow);
        }
        /// <summary>
        /// Edits a copy in the dialog and copies it back only when the result is OK, so Cancel
        /// leaves this instance unchanged. The dialog is disposed before returning.
        /// </summary>
        public DialogResult ShowEditor()
        {
            // create copy
            NGlobalMenuOptions props = new NGlobalMenuOptions();
            props.Copy(this);

            // initialize the editor page
            GlobalMenuOptionsPage page = new GlobalMenuOptionsPage(props);

            // initialize the dialog
            PropertyPageForm gm = new PropertyPageForm(page);

            // show the dialog
            DialogResult res = gm.ShowDialog();

            // Any result other than OK discards the edits made to the copy.
            if (res == DialogResult.OK)
                Copy(props);

            gm.Dispose();

            return res;
        }
        /// <summary>
        /// Same edit-a-copy flow as the parameterless overload, but it styles the dialog with the
        /// given palette first.
        /// </summary>
        public DialogResult ShowEditor(NPalette pall)
        {
            // create copy
            NGlobalMenuOptions props = new NGlobalMenuOptions();
            props.Copy(this);

            // initialize the editor page
            GlobalMenuOptionsPage page = new GlobalMenuOptionsPage(props);

            // initialize the dialog
            PropertyPageForm gm = new PropertyPageForm(page);

            // A null palette leaves the dialog in its default look.
            if (pall != null)
                NUIManager.ApplyPalette(gm, pall);

            // show the dialog
            DialogResult res = gm.ShowDialog();

            if (res == DialogResult.OK)
                Copy(props);

            return res;
        }

        #endregion

        #region INPropertyPageProvider Overrides
        /// <summary>
        /// Returns a fresh page bound to this instance itself, not to a copy, so edits on that page
        /// change these options directly.
        /// </summary>
        [Browsable(false)]
        public NPropertyPage PropertyPage
        {
            get
            {
                GlobalMenuOptionsPage page = new GlobalMenuOptionsPage(this);

                return page;
            }
        }
        #endregion

        #region Properties

        // animation type
        [DefaultValue(MenuAnimation.Fade), Category("Nevron.MenuProperties"), Description("Gets or sets the animation type for menus.")]
        public MenuAnimation Animation
        {
            get
            {
                return m_eAnimation;
            }
            set
            {
                m_eAnimation = value;
            }
        }

        // shadow properties
        [Category("Nevron.MenuProperties"), DefaultValue(true), Description("Gets or sets a value indicating whether the menu window displays shadow.")]
        public bool HasShadow
        {
            get
            {
                return m_bShowShadow;
            }
            set
            {
                m_bShowShadow = value;
            }
        }
        [DefaultValue(4)]
        [Category("Nevron.MenuProperties"), Description("Gets or sets a value between 1 and 10 which specifies the offset for shadows(if any).")]
        public int ShadowOffset
        {
            get
            {
                return m_nShadowOffset;
            }
            set
            {
                // Values from 1 to 10 are accepted; anything else throws and leaves the offset
                // unchanged.
                if (value < 1 || value > 10)
                    throw new System.ArgumentException("The specified value must be between 1 and 10");

                m_nShadowOffset = value;
            }
        }

        // animation properties
        [DefaultValue(150)]
        [Category("Nevron.MenuProperties"), Description("Gets or sets a value between 50 and 500 which specifies the time of menu animation (if any).")]
        public int AnimationLength
        {
            get
            {
                return m_nAnimationLength;
            }
            set
            {
                // Accepts 50 to 500 ms; out-of-range values throw.
                if (value < 50 || value > 500)
                    throw new System.ArgumentException("The specified value must be between 50 and 500");

                m_nAnimationLength = value;
            }
        }

        // dropdown delay
        [DefaultValue(250)]
        [Category("Nevron.MenuProperties"), Description("Gets or sets a value between 100 and 1000 which specifies the delay before a command will display its child menu when hovered.")]
        public int DropDownDelay
        {
            get
            {
                return m_nDropDownDelay;
            }
            set
            {
                // Accepts 100 to 1000 ms; out-of-range values throw.
                if (value < 100 || value > 1000)
                    throw new System.ArgumentException("The specified value must be between 100 and 1000");

                m_nDropDownDelay = value;
            }
        }

        // shadow color
        [Description("Gets or sets the color used to fill shadow areas."),
        Category("Nevron.MenuProperties")]
        public Color ShadowColor
        {
            get
            {
                return m_clrShadow;
            }
            set
            {
                // Assigning a colour that NColorHelper.AreEqual treats as equal does nothing.
                if (Nevron.UI.NColorHelper.AreEqual(m_clrShadow, value, true))
                    return;

                m_clrShadow = value;
            }
        }
        /// <summary>
        /// Follows the designer's ShouldSerialize naming pattern: the colour is persisted only when
        /// it differs from the Reset default of ControlDarkDark at alpha 100.
        /// </summary>
        [Nevron.Utility.NObfuscatorVisibleAttribute(false)]
        private bool ShouldSerializeShadowColor()
        {
            Color cShadow = Color.FromArgb(100, SystemColors.ControlDarkDark);

            return !Nevron.UI.NColorHelper.AreEqual(m_clrShadow, cShadow, true);
        }

        // default drop down menu
        /// <summary>Gets or sets the default dropdown types associated with commands.</summary>
        public Type DefaultMenuType
        {
            get
            {
                return m_DefaultDropDownMenuType;
            }
            set
            {
                // Null is rejected with an exception, so the menu type is never cleared; it starts
                // as NMenuWindow.
                if (value == null)
                    throw new ArgumentNullException("Default Menu Type");

                m_DefaultDropDownMenuType = value;
            }
        }
        #endregion

        #region Data Members

        internal MenuAnimation m_eAnimation;    // animation type

        internal bool   m_bShowShadow;          // indicates whether or not to show shadow
        internal int    m_nShadowOffset;        // offset of the shadow window from the abstract popup
        internal int    m_nAnimationLength;     // length in ms of the animation

        internal int    m_nDropDownDelay;       // delay before popup is displayed

        internal Color  m_clrShadow;            // shadow color
        internal Type   m_DefaultDropDownMenuType;

        #endregion
    }
    #endregion

    #region NCommandEventPermissions

    /// <summary>Defines a class that indicates which events must a command fire.</summary>
    [Serializable]
    public class NCommandEventPermissions
    {
        #region Constructors

        /// <summary>
        /// Every event switch starts enabled, so a new command fires all events and bubbles them.
        /// </summary>
        public NCommandEventPermissions()
        {
            m_bFireClick = true;
            m_bFirePopup = true;
            m_bFireClosePopup = true;
            m_bFireSelect = true;
            m_bFireDeselect = true;
            m_bFireQueryUIState = true;
            m_bAllowBubble = true;
        }

        #endregion

        #region Public Methods

        /// <summary>Sets all permissions to the specified value.</summary>
        public void SetAll(bool value)
        {
            // Sets all seven switches to one value, for example false to silence a command
            // completely.
            m_bFireClick = value;
            m_bFirePopup = value;
            m_bFireClosePopup = value;
            m_bFireSelect = value;
            m_bFireDeselect = value;
            m_bFireQueryUIState = value;
            m_bAllowBubble = value;
        }
        /// <summary>Copies the specified permissions to this instance.</summary>
        public void Copy(NCommandEventPermissions permissions)
        {
            // Field values flow from the given permissions into this instance.
            NUISystem.CopyFields(permissions, this);
        }
        #endregion

        #region Properties
        /// <summary>Gets or sets a value whether the command will fire a Click event.</summary>
        [DefaultValue(true), Description("Gets or sets a value whether the command will fire a Click event.")]
        public bool FireClick
        {
            get { return m_bFireClick; }
            set { m_bFireClick = value; }
        }
        /// <summary>Gets or sets a value whether the command will fire a Popup event.</summary>
        [DefaultValue(true),
        Description("Gets or sets a value whether the command will fire a Popup event.")]
        public bool FirePopup
        {
            get { return m_bFirePopup; }
            set { m_bFirePopup = value; }
        }
        /// <summary>Gets or sets a value whether the command will fire a ClosePopup event.</summary>
        [DefaultValue(true),
        Description("Gets or sets a value whether the command will fire a ClosePopup event.")]
        public bool FireClosePopup
        {
            get { return m_bFireClosePopup; }
            set { m_bFireClosePopup = value; }
        }
        /// <summary>Gets or sets a value whether the command will fire a Select event.</summary>
        [DefaultValue(true),
        Description("Gets or sets a value whether the command will fire a Select event.")]
        public bool FireSelect
        {
            get { return m_bFireSelect; }
            set { m_bFireSelect = value; }
        }
        /// <summary>Gets or sets a value whether the command will fire a Deselect event.</summary>
        [DefaultValue(true),
        Description("Gets or sets a value whether the command will fire a Deselect event.")]
        public bool FireDeselect
        {
            get { return m_bFireDeselect; }
            set { m_bFireDeselect = value; }
        }
        /// <summary>Gets or sets a value whether the command will fire a QueryUIState event.</summary>
        [DefaultValue(true),
        Description("Gets or sets a value whether the command will fire a QueryUIState event.")]
        public bool FireQueryUIState
        {
            get { return m_bFireQueryUIState; }
            set { m_bFireQueryUIState = value; }
        }
        /// <summary>Gets or sets a value whether the command will bubble an event up to its parent and command bars manager.</summary>
        [DefaultValue(true),
        Description("Gets or sets a value whether the command will bubble an event up to its parent and command bars manager.")]
        public bool AllowBubble
        {
            get { return m_bAllowBubble; }
            set { m_bAllowBubble = value; }
        }
        #endregion

        #region Data Members

        internal bool m_bFireClick;
        internal bool m_bFirePopup;
        internal bool m_bFireClosePopup;
        internal bool m_bFireSelect;
        internal bool m_bFireDeselect;
        internal bool m_bFireQueryUIState;
        internal bool m_bAllowBubble;

        #endregion
    }
    #endregion

    #region NHScrollInfo

    /// <summary>Defines a class that can be used to manage horizontal scrollbars.</summary>
    public class NHScrollInfo : NScrollInfo
    {
        #region Constructors

        /// <summary>
        /// Differs from NScrollInfo only by fixing the orientation to horizontal.
        /// </summary>
        public NHScrollInfo()
        {
            m_Orientation = Orientation.Horizontal;
        }

        #endregion
    }
    #endregion
}
