using System;
using System.Drawing.Design;
using Nevron.Dom;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using Nevron.UI;
using Nevron.UI.WinForm.Controls;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Themed status bar that lays out and paints its own panels, keeps a lighter background colour
	/// and lets a bottom-right sizing grip resize the parent form.
	/// </summary>
	[ToolboxBitmapAttribute(typeof(NStatusBar), "Resources.ToolboxBitmaps.NStatusBar.bmp")]
    [LicenseProvider(typeof(NLicenseProvider))]
    public class NStatusBar : System.Windows.Forms.StatusBar, INRendererProvider, INPaletteProvider, INImageListProvider 
    {
        #region Constructors
        /// <summary>
        /// The panel collection is created before the renderer, and UpdateBackColor runs only after
        /// the renderer exists; it returns early while m_Renderer is null.
        /// </summary>
        public NStatusBar() 
        {
            NUIManager.ValidateLicense(GetType(), EditionType.Full);

			this.m_arrPanels = new NStatusBarPanelCollection(this);

			// UserPaint, DoubleBuffer and AllPaintingInWmPaint together make OnPaint and
			// OnPaintBackground draw the whole control off-screen.
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);

            // set default appearance values
            ShowPanels = true;

            // create renderer
            m_Renderer = CreateRendererCore();

            UpdateBackColor();
            m_bSelfSize = false;
            m_bSeparators = false;
            m_GripperStyle = GripperStyle.Visible;
        }
        #endregion

        #region Renderer
        /// <summary>
        /// A null palette skips the copy but still refreshes the back colour, child controls and
        /// painting from the current palette.
        /// </summary>
        public virtual void ApplyPalette(NPalette palette)
        {
            if (palette != null)
                m_Renderer.m_Palette.Copy(palette);
            UpdateBackColor();
            NUIManager.UpdateChildControls(this, m_Renderer.m_Palette);
            Invalidate(true);
        }
        /// <summary>
        /// Gets or sets the renderer used to render the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public virtual NUIRenderer Renderer
        {
            get
            {
                return m_Renderer;
            }
            set
            {
                // The check runs before the cast below, so a renderer of any other type is
                // rejected rather than failing with a cast exception.
                if (!(value is NStatusBarRenderer))
                    throw new ArgumentException("You may assign only a valid NStatusRenderer to a NStatusBar.");

                // The new renderer takes over the current palette values and its inheritance
                // setting, so swapping renderers keeps the look.
                value.m_Palette.Copy(m_Renderer.m_Palette);
                value.m_Palette.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;
                
                m_Renderer = (NStatusBarRenderer)value;
                m_Renderer.m_Parent = this;
                Refresh();
            }
        }
		/// <summary>
		/// Gets or sets the NPalette used to render the control.
		/// </summary>
		[Category("Nevron.PaletteProvider")]
        [NRunTimeBrowsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets or sets the NPalette used to render the control.")]
		public NPalette Palette 
		{
			get 
			{
				return m_Renderer.m_Palette;
			}
			set 
			{
				if (value == null)
                    throw new System.ArgumentException("You may not assign null as Palette.");

                // The incoming palette adopts the current inheritance setting and then replaces
                // the palette object itself rather than copying into it.
                value.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;
				m_Renderer.Palette = value;
				Refresh();
			}
		}
        /// <summary>
        /// Gets or sets a value which Palette value will be applied on a higher
        /// level Palette change.
        /// </summary>
        [Category("Nevron.PaletteProvider")]
        [Description("Gets or sets a value which Palette value will be applied on a higher level Palette change.")]
        [DefaultValue(PaletteInheritance.All)]
        public PaletteInheritance PaletteInheritance
        {
            get
            {
                return Palette.m_PaletteInheritance;
            }
            set
            {
                Palette.m_PaletteInheritance = value;
            }
        }
		/// <summary>
		/// Designer hook, found by name, that serializes Palette only when the palette reports
		/// changes.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializePalette()
		{
            return m_Renderer.m_Palette.ShouldSerialize();
		}
        #endregion

        #region Factory Methods
        /// <summary>
        /// Override to supply a derived renderer; the Renderer setter accepts only
        /// NStatusBarRenderer instances.
        /// </summary>
        protected virtual NStatusBarRenderer CreateRendererCore()
        {
            return new NStatusBarRenderer(this);
        }
        #endregion

        #region INImageListProvider Implementation
        /// <summary>
		/// Gets or sets the ImageList that contains the images to be displayed by panels.
		/// </summary>
        [Category("Nevron.StatusBar")]
        [DefaultValue(null)]
		[Description("Gets or sets the ImageList that contains the images to be displayed by panels.")]
		public ImageList ImageList
		{
			get
			{
				return m_ImageList;
			}
			set
			{
				if (m_ImageList == value)
                    return;

				m_ImageList = value;
				Refresh();
			}
		}
		#endregion

		#region Panel Layout Methods
		/// <summary>
		/// Lays panels out left to right with a 1 pixel gap. The last visible panel is clipped to
		/// leave 16 pixels for the grip, or 1 pixel without it. For example, a 300 pixel bar with a
		/// grip and earlier panels ending at 200 gives the last panel at most 84 pixels.
		/// </summary>
		protected internal virtual void UpdatePanels()
		{
			// Guards against re-entry, since SetBounds or UpdateControl can trigger layout, which
			// calls back into this method.
			if (m_bInPanelLayout)
				return;

			m_bInPanelLayout = true;

			int nCount = Panels.Count;
			NStatusBarPanel pPanel;
			Rectangle rcPanel;
			Rectangle rcClient = this.ClientRectangle;
			int nLastRight = 0;

			int nPanelWidth, nAvailWidth;
            
			bool bGripperVisible = IsGripperVisible();

			int nMaxWidth = rcClient.Width;

			// Spring panels share equally the room that the other visible panels, the 1 pixel gaps
			// (one fewer than the panels) and the last panel's reserve leave, each at least its
			// MinWidth.
			int nSprings = 0;
			int nRoom = (bGripperVisible ? nMaxWidth - 16 : nMaxWidth - 1) + 1;
			for (int i = 0; i < nCount; i++)
			{
				pPanel = m_arrPanels[i];
				if (!pPanel.m_bVisible)
					continue;
				if (pPanel.AutoSize == StatusBarPanelAutoSize.Spring)
					nSprings++;
				else
					nRoom -= pPanel.Width;
				nRoom -= 1;
			}

			for (int i = 0; i < nCount; i++)
			{
                // get the panel
				pPanel = m_arrPanels[i];

                // remember the index
                pPanel.m_iIndex = i;

                // if the panel is visible set its bounds
                if (pPanel != null && pPanel.m_bVisible)
				{
					if (pPanel.AutoSize == StatusBarPanelAutoSize.Spring)
						pPanel.Width = Math.Max(nRoom / nSprings, pPanel.MinWidth);

					nPanelWidth = pPanel.Width;
                    nAvailWidth = nMaxWidth - nLastRight;

					// Only the index nCount - 1 gets the reserve; if that panel is hidden, no
					// panel reserves room for the grip.
					if (i == nCount - 1)
						nAvailWidth = bGripperVisible ? nMaxWidth - nLastRight - 16 : nMaxWidth - nLastRight - 1;
				
					// Width may go negative when panels overflow the client width, and nothing
					// clamps it to zero.
					nPanelWidth = Math.Min(nPanelWidth, nAvailWidth);

					rcPanel = new Rectangle(nLastRight, 0, nPanelWidth, this.Height);
					// update the panel bounds and internal rects
					pPanel.SetBounds(rcPanel);
                    // increment nLastRight
					nLastRight += nPanelWidth + 1;
                    
					// update the panel device info
					if (pPanel.m_Control != null)
						pPanel.UpdateControl();
                }
            }
			m_bInPanelLayout = false;
		}
		#endregion

		#region Gripper Methods
		/// <summary>
		/// The grip shows only when SizingGrip is on and the owning form, if any, is in the Normal
		/// window state, since a maximized or minimized form can't be resized by dragging.
		/// </summary>
		protected virtual bool IsGripperVisible()
		{
			// check visibility - better done here since in some inherited controls 
			// visibility may vary depending on some eyecandy properties
			bool bGripperVisible = SizingGrip;
			
			// if the gripper is not visible - don't render it
			if (!bGripperVisible)
				return false;

			Form pForm = FindForm();
			// if there is no parent form
			if (pForm == null)
				return true;

			// if parent form is not in its normal state - don't render the sizing grip
			if (pForm.WindowState != FormWindowState.Normal)
				return false;

			return true;
		}
		#endregion

		#region Implementation
		/// <summary>
		/// The classic theme uses SystemColors.Control as is; otherwise the back colour is
		/// ControlPaint.Light of the palette's control colour.
		/// </summary>
		protected virtual void UpdateBackColor()
		{
            if (m_Renderer == null)
                return;

			// Get the system ToolBarClientBackColor
			
			if (Palette.IsWindowsClassicThemeEnabled)
			{
				m_BackColor = SystemColors.Control;
				return;
			}

			// It is a well known, MS Windows bug, that you need an off-screen bitmap to 
			// query the client back color of a toolbar control. On screem it's always the same
			// COLOR_3DFACE. Anyway, we cannot use the registry since WindowsXP SP2 has changed the status back colors
			// so we will try to approximate the back color of the status bar.

			// Get the normal background color
            Color clrBackColor = m_Renderer.m_Palette.m_ColorTable.m_Control.Color;
			
			// Use a lighter variant of it as back color
			m_BackColor = ControlPaint.Light(clrBackColor);
        }
        /// <summary>
        /// Returns HTBOTTOMRIGHT over the grip only when the parent is a Form, the bar is docked at
        /// the bottom and no docked control extends below it; every other case is HTCLIENT.
        /// </summary>
        protected virtual void OnWm_NCHITTEST(ref Message m)
        {
			Form pForm = Parent as Form;
            
			if (pForm == null)
            {
				m.Result = (IntPtr)HTCLIENT;
                return;
            }

			bool bGripperVisible = IsGripperVisible() && Dock == DockStyle.Bottom;

			if (!bGripperVisible)
            {
                m.Result = (IntPtr)HTCLIENT;
				return;
            }

			ArrayList arrDockedControls = NControlHelper.GetDockedControls(pForm);

			int nCount = arrDockedControls.Count;
			Control pControl;
			int nStatusBarBottom = Bottom;
			int i;
			for (i=0; i<nCount; i++)
			{
				pControl = (Control)arrDockedControls[i];
				// A control lower than this bar means the bar is not at the window's bottom edge,
				// so it must not act as a window resize handle.
				if (pControl.Bottom > nStatusBarBottom)
				{
					bGripperVisible = false;
					break;
				}
			}

			if (!bGripperVisible)
            {
                m.Result = (IntPtr)HTCLIENT;
				return;
            }
			 
            // The hit-test LParam holds screen coordinates, so they are converted to client space
            // before testing the grip rectangle.
            int x = NUser32.LoWord(m.LParam);
			int y = NUser32.HiWord(m.LParam);
            Point pt = PointToClient(new Point(x, y));

			// check gripper
			if (GetGripperRect().Contains(pt))
			{
				m.Result = (IntPtr)HTBOTTOMRIGHT;
                return;
			}
			m.Result = (IntPtr)HTCLIENT;
        }
        /// <summary>
        /// Handles the click on an HTBOTTOMRIGHT hit by sending the owning form a bottom-right size
        /// system command, so Windows runs the resize loop. It does nothing when the form is not an
        /// NForm.
        /// </summary>
        protected virtual void OnWm_NCLButtonDown(ref Message m)
        {
            m.Result = IntPtr.Zero;
            int wParam = m.WParam.ToInt32();
			if (wParam != HTBOTTOMRIGHT)
                return;

			NForm pForm = FindForm() as NForm;
			if (pForm == null)
				return;
			NUser32.SendMessage(pForm.Handle, WM_SYSCOMMAND, (IntPtr)SC_SIZE_BR, IntPtr.Zero);
        }
		/// <summary>
		/// The hit area is the rightmost 12 pixels at full height, narrower than the 16 pixels
		/// reserved for the grip in UpdatePanels.
		/// </summary>
		protected virtual Rectangle GetGripperRect()
		{
			Rectangle rc = ClientRectangle;
			return new Rectangle(rc.Width-12, 0, 12, rc.Height);
		}
        protected internal virtual void OnPanelAdded(NStatusBarPanel panel)
        {
            if (!IsHandleCreated)
                return;

            InternalMeasure();
            UpdatePanels();
            Invalidate(true);
        }
        /// <summary>
        /// Needs a handle for CreateGraphics, so before handle creation panels are not measured;
        /// OnPanelAdded likewise waits for the handle.
        /// </summary>
        internal void InternalMeasure()
        {
            if (!IsHandleCreated)
                return ;
		
            Graphics g = CreateGraphics();
            // measure panels
            int nCount = m_arrPanels.Count;
			for (int i=0; i<nCount; ++i)
			{
                NStatusBarPanel pPanel = m_arrPanels[i];
				pPanel.Measure(g);
			}
			
			g.Dispose();
        }
		/// <summary>
		/// m_bInDispose is set before base disposal so code running during teardown can test it.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			m_bInDispose = true;
			if (disposing)
			{
                if (m_Renderer != null)
                    m_Renderer.Dispose();
			}
			base.Dispose( disposing );
        }
        #endregion

        #region Virtual Functions
        protected override Size DefaultSize
        {
            get
            {
                return new Size(100, 22);
            }
        }
        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout (levent);
            UpdatePanels();
        }
        /// <summary>
        /// Panels are measured before base.OnResize, which can raise layout and so run UpdatePanels
        /// with fresh sizes.
        /// </summary>
        protected override void OnResize(EventArgs e)
        {
            InternalMeasure();
            base.OnResize(e);
        }
        protected override void OnPaint(PaintEventArgs e)
        {
			// Draw the panels
            int nCount = m_arrPanels.Count;
			NStatusBarPanel pPanel;
			Graphics g = e.Graphics;

			Rectangle rcClip = e.ClipRectangle;

			// Only visible panels whose bounds meet the clip rectangle are drawn; the grip is
			// drawn last so it sits on top.
			for (int i=0; i<nCount; i++)
			{
				pPanel = m_arrPanels[i];
				if (pPanel.m_bVisible)
				{
					Rectangle rcPanel = pPanel.m_Bounds;
					if (rcPanel.IntersectsWith(rcClip))
						m_Renderer.DrawPanel(g, pPanel);
				}
			}
			// Draw the grip if necessary
			if (IsGripperVisible())
				m_Renderer.DrawGripper(g);
		}
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			m_Renderer.DrawParentBackground(e.Graphics);
		}
		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded (e);
			NUIManager.ApplyPalette(e.Control, m_Renderer.m_Palette, false);
		}
		/// <summary>
		/// Sending to back on reparenting makes docking place the bar at the outer edge before the
		/// other docked controls.
		/// </summary>
		protected override void OnParentChanged(EventArgs e)
		{
			base.OnParentChanged (e);
			SendToBack();
		}
		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			// Width and height are clamped to at least 20 pixels whatever the caller asks for.
			width  = Math.Max(20, width);
			height = Math.Max(20, height);

			base.SetBoundsCore (x, y, width, height, specified);
		}
		protected override void OnFontChanged(EventArgs e)
		{
			base.OnFontChanged (e);
			InternalMeasure();
			UpdatePanels();
		}
		protected override void OnParentFontChanged(EventArgs e)
		{
			base.OnParentFontChanged (e);
			InternalMeasure();
			UpdatePanels();
		}
		/// <summary>
		/// Only the two non-client messages are handled here; they return without calling
		/// base.WndProc, so the base status bar never sees them.
		/// </summary>
		protected override void WndProc(ref Message m)
		{
			switch (m.Msg)
            {
                case WM_NCHITTEST:
					OnWm_NCHITTEST(ref m);
                    break;
				case WM_NCLBUTTONDOWN:
                    OnWm_NCLButtonDown(ref m);
                    break;
                default:
					base.WndProc (ref m);
                    break;
            }
        }
        #endregion

        #region Class Members
        /// <summary>
        /// Gets the collection of NStatusBarPanel objects for the NStatusBar control.
        /// </summary>
        [Category("Nevron.StatusBar")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets the collection of NStatusBarPanel objects for the NStatusBar control.")]
        public NStatusBarPanelCollection Panels 
        {
            get
            {
                return m_arrPanels;
            }
        }
		/// <summary>
        /// Gets or sets the appearance of the sizing grip.
        /// </summary>
        [Category("Nevron.StatusBar")]
        [DefaultValue(GripperStyle.Visible)]
        [Description("Gets or sets the appearance of the sizing grip.")]
        public GripperStyle GripperStyle
        {
            get
            {
                return m_GripperStyle;
            }
            set
            {
                if (m_GripperStyle == value)
                    return;

                m_GripperStyle = value;
                Invalidate();
            }
        }
        /// <summary>
        /// Gets or sets a value whether there will be a separator between two panels.
        /// </summary>
        [DefaultValue(false)]
        [Category("Nevron.StatusBar")]
        [Description("Gets or sets a value whether there will be a separator between two panels.")]
        public bool Separators
        {
            get
            {
                return m_bSeparators;
            }
            set
            {
                if (m_bSeparators == value)
                    return;

                m_bSeparators = value;
                InternalMeasure();
                UpdatePanels();
                Invalidate();
            }    
        }
		#endregion

        #region Properties
        [EditorBrowsable(EditorBrowsableState.Advanced)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[System.ComponentModel.Browsable(false)]
		public override Color BackColor
        {
            get
            {
				return m_BackColor;
            }
            set
            {

            }
        }
        public override DockStyle Dock
        {
            get
            {
                return base.Dock;
            }
            set
            {
                // Left and Right docking throw; Top, Bottom, Fill and None pass through.
                if (value == DockStyle.Left || value == DockStyle.Right)
                    throw new System.ArgumentException("A NStatusBar control might be docked top or bottom only.");

                base.Dock = value;
            }
        }
        #endregion

        #region Constants
        private const int HTCLIENT = 1;
        private const int HTBOTTOMRIGHT = 17;
        private const int WM_NCHITTEST = 0x0084;
        private const int WM_NCLBUTTONDOWN = 0x00A1;
        private const int WM_SYSCOMMAND = 0x0112;
        private const int SC_SIZE_BR = 0xF008;
        #endregion

        #region Fields
		// Whether the parent is being disposed
        protected internal bool          m_bInDispose = false;
        // Manages the painting of the NStatusBar
        internal NStatusBarRenderer     m_Renderer;
        internal ImageList              m_ImageList;
		protected internal bool					m_bSelfSize;
        internal bool                   m_bSeparators;
        internal NStatusBarPanelCollection	m_arrPanels;
		internal bool							m_bInPanelLayout;
        internal bool                   m_bReserved;
        // Sizing grip appearance
        internal GripperStyle m_GripperStyle;
        protected internal Color					m_BackColor;
        #endregion
    }
}
