/*
 * Borderless popup window that shows a header item and a body item as a tooltip for a control.
 * SetTooltip records the control and starts a 500 ms timer in the Show state, or re-shows at once
 * if the tooltip is already visible. When the timer fires, OnTimer calls Show unless a mouse
 * button is down. Show measures the items, places the window under the cursor, gives it a rounded
 * region, lays out the items and shows it on top without activation, then hooks the mouse.
 * RemoveTooltip(true) defers hiding by 150 ms, and a new SetTooltip cancels that delay. The
 * Disposed flag makes later calls return early.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using Nevron.UI;
using Nevron.UI.WinForm.Controls;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	internal partial class TooltipControl : Control
	{
		internal NTooltip		Owner;
		internal NUIItem		HeaderItem;
		internal NUIItem		BodyItem;
		/// <summary>
		/// One-shot show delay; OnTimer stops it after each tick.
		/// </summary>
		internal Timer			m_Timer;
		/// <summary>
		/// Delay before a deferred RemoveTooltip runs, giving SetTooltip a chance to keep the
		/// tooltip when the pointer moves to another control.
		/// </summary>
		internal Timer			HideDelayTimer;
		internal bool			IsShown;
		internal bool			Disposed = false;
		internal TooltipMouseHook		MouseHook;
		/// <summary>
		/// Control the tooltip belongs to; it supplies the palette and the area the pointer must
		/// stay inside.
		/// </summary>
		internal Control		m_Parent;
		internal TooltipState		State;

		/// <summary>
		/// Static, so it is shared by every tooltip instance.
		/// </summary>
		internal static bool SuppressBackground = false;

		#region Construction/Destruction

		/// <summary>
		/// Initializes a new instance of the <see cref="TooltipControl"/> class.
		/// </summary>
		/// <param name="tooltip">The tooltip.</param>
		internal TooltipControl(NTooltip tooltip)
		{
			Owner = tooltip;
			m_Timer = new Timer();
			m_Timer.Interval = 500;
			m_Timer.Tick += new System.EventHandler(this.OnTimer);

			HideDelayTimer = new Timer();
			HideDelayTimer.Interval = 150;
			HideDelayTimer.Tick += new System.EventHandler(this.OnHideDelayTimerTick);
			MouseHook = new TooltipMouseHook(this);
			IsShown = false;
			State = TooltipState.None;

			// Headline and Description
			HeaderItem = new NUIItem();
			HeaderItem.AutoSizeMask = AutoSizeMask.Width | AutoSizeMask.Height;
			HeaderItem.TextRenderMode = TextRenderMode.ClipText;
			HeaderItem.TreatAsOneEntity = false;
			HeaderItem.TextAlign = ContentAlignment.TopLeft;
			HeaderItem.ImageAlign= ContentAlignment.TopLeft;

			BodyItem = new NUIItem();
			BodyItem.AutoSizeMask = AutoSizeMask.Width | AutoSizeMask.Height;
			BodyItem.TextRenderMode = TextRenderMode.ClipText;
			BodyItem.TreatAsOneEntity = false;
			BodyItem.TextAlign     = ContentAlignment.TopLeft;
			BodyItem.ImageAlign     = ContentAlignment.TopLeft;

			// Both items share one Font instance.
			HeaderItem.Font = BodyItem.Font = new System.Drawing.Font("Tahoma", 8.25f);
		}

		/// <summary>
		/// Releases the unmanaged resources used by the <see cref="T:System.Windows.Forms.Control"/> and its child controls and optionally releases the managed resources.
		/// </summary>
		/// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged resources.</param>
		protected override void Dispose(bool disposing)
		{
			// Guard so cleanup runs once even if Dispose is called again.
			if(disposing && !Disposed)
			{
				// Must run before Disposed is set, because RemoveTooltip returns early once the
				// flag is true.
				RemoveTooltip();
				IsShown = false;

				m_Parent = null;
				// Clears the hook's back reference to this control.
				MouseHook.m_ToolTip = null;

				m_Timer.Dispose();
				HideDelayTimer.Dispose();

				if(BodyItem != null)
					BodyItem.Dispose();
				if(HeaderItem != null)
					HeaderItem.Dispose();
	
				Owner = null;
			}
			Disposed = true;
			base.Dispose (disposing);
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets the required creation parameters when the control handle is created.
		/// </summary>
		protected override CreateParams CreateParams
		{
			get
			{
				// Built from scratch instead of extending the base parameters.
				CreateParams createParams = new CreateParams();
				// Mono's window creation needs a caption where Windows takes none.
				createParams.Caption = string.Empty;
				// A zero parent handle, so the window is not created inside any control.
				createParams.Parent = new IntPtr();
				createParams.Style |= int.MinValue; 
				createParams.ExStyle |= 0x00000008 | 0x00000080;
				if(NUISystem.IsWinXpOrLater)
					createParams.ClassStyle |= 131072;

				return createParams;
			}
		}
		#endregion

		#region Overrides

		/// <summary>
		/// Skips the base erase; OnPaint fills the whole client area itself.
		/// </summary>
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			SuppressBackground = false;
		}

		/// <summary>
		/// Raises the <see cref="E:System.Windows.Forms.Control.Paint"/> event.
		/// </summary>
		/// <param name="e">A <see cref="T:System.Windows.Forms.PaintEventArgs"/> that contains the event data.</param>
		protected override void OnPaint(PaintEventArgs e)
		{
			INPaletteProvider paletteProvider = m_Parent as INPaletteProvider;
			// Falls back to the global palette when the control has no palette or its palette is
			// null.
			NPalette palette = (paletteProvider != null) ? paletteProvider.Palette : NUIManager.m_Palette;
			if (palette == null)
				palette = NUIManager.m_Palette;

			Graphics g = e.Graphics;

			Color c1 = palette.m_ColorTable.m_ControlGradientBegin.Color, c2 = palette.m_ColorTable.m_ControlGradientEnd.Color;
			Rectangle r = ClientRectangle, r1 = r;
			// A one-pixel smaller rectangle keeps the rounded outline's right and bottom edges
			// inside the client area.
			r1.Width -=1; r1.Height -=1;
			// An angle of 90 degrees gives a vertical gradient from c1 at the top to c2 at the
			// bottom.
			LinearGradientBrush bgGradientBrush = new LinearGradientBrush(r, c1, c2, 90);
			Pen borderPen = new Pen(palette.m_ColorTable.m_ControlBorder.Color);
			int radius = 3;
			System.Drawing.Drawing2D.GraphicsPath CGP = NPathHelper.CreateRoundedPath(r1, ref radius, RoundingEdges.TopLeft | RoundingEdges.BottomRight | RoundingEdges.TopRight | RoundingEdges.BottomLeft);

			g.FillRectangle(bgGradientBrush, r);
			g.DrawPath(borderPen, CGP);
			NPaintContext context = NPaintContext.Default;
			context.Initialize(g);

			Color fc = palette.m_ColorTable.m_ControlText.Color;
			// Text color is taken from the palette on every paint, so palette changes apply on the
			// next repaint.
			HeaderItem.ForeColor = BodyItem.ForeColor = fc;

			HeaderItem.Paint(context);
			BodyItem.Paint(context);

			borderPen.Dispose();
			bgGradientBrush.Dispose();
			CGP.Dispose();
		}

		/// <summary>
		/// Gets or sets the foreground color of the control.
		/// </summary>
		/// <returns>The foreground <see cref="T:System.Drawing.Color"/> of the control. The default is the value of the <see cref="P:System.Windows.Forms.Control.DefaultForeColor"/> property.</returns>
		public override Color ForeColor
		{
			get
			{
				// Same palette lookup as OnPaint; a color assigned through the setter is returned
				// only when no palette is found.
				INPaletteProvider paletteProvider = m_Parent as INPaletteProvider;
				NPalette palette = (paletteProvider != null) ? paletteProvider.Palette : NUIManager.m_Palette;
				if (palette == null)
					palette = NUIManager.m_Palette;

				if (palette != null)
					return palette.m_ColorTable.m_ControlText.Color;

				return base.ForeColor;
			}
			set
			{
				base.ForeColor = value;
			}
		}
		#endregion

		#region Methods

		/// <summary>
		/// Calculates its preferred measure.
		/// </summary>
		internal Size Measure()
		{
			// Example: a 120x16 header and a 200x30 body give 210x56, adding a 10-pixel margin to
			// the wider width and to the summed heights.
			Size headlineSize = HeaderItem.PrefferedSize;
			Size descriptionSize = BodyItem.PrefferedSize;

			if(headlineSize.IsEmpty && descriptionSize.IsEmpty)
				return Size.Empty;

			int width = Math.Max(headlineSize.Width, descriptionSize.Width);
			return new Size(width + 10, headlineSize.Height + descriptionSize.Height + 10);
		}

		internal Rectangle CalculateLocation(Size sz)
		{
			Rectangle screen = NUIManager.m_VirtualScreen;
			Size cursorSize = Cursor.Current.Size;
			// Mono gives its cursors no size; the system's cursor size stands in.
			if(cursorSize.IsEmpty)
				cursorSize = SystemInformation.CursorSize;
			Point mousePosition = MousePosition;

			// Drops the tooltip three quarters of a cursor height below the pointer: a 32-pixel
			// cursor gives 24.
			int scy = 3 * (cursorSize.Height / 4);

			int x = mousePosition.X;
			int y = mousePosition.Y + scy;

			// Keeps the window on screen horizontally: with the screen right at 1920 and a width
			// of 210, x is at most 1709.
			x = Math.Min(screen.Right - sz.Width - 1, x);
			x = Math.Max(screen.Left, x);

			// If the window would run off the bottom, it is flipped above the pointer with a
			// 2-pixel gap.
			if(y + sz.Height > screen.Bottom)
				y = mousePosition.Y - sz.Height - 2;
			return new Rectangle(new Point(x, y), sz);
		}

		internal void SetTooltip(Control c)
		{
			// Cancels any pending deferred hide so moving between controls keeps the tooltip.
			HideDelayTimer.Stop();

			// Nothing to show, so any pending show is cancelled.
			if(Measure().IsEmpty)
			{
				m_Timer.Stop();
				IsShown = false;
				return;
			}

			m_Parent = c;
			// An already visible tooltip moves to the new control at once without waiting for the
			// delay.
			if(IsShown)
			{
				Hide();
				Show();
			}
			else
			{
				State = TooltipState.Show;
				m_Timer.Stop();
				// Restarting makes the 500 ms count from the latest call.
				m_Timer.Start();
			}	
		}

		internal void RemoveTooltip()
		{
			// Handle would recreate a window on a disposed control, so this returns first.
			if(Disposed)
				return;

			SuppressBackground = false;
			MouseHook.MouseUnhook();
			m_Parent = null;
			NUser32.ShowWindow(Handle, NUser32.SW_HIDE);
			IsShown = false;
			m_Timer.Stop();
			HideDelayTimer.Stop();
		}

		/// <summary>
		/// Deferred removal goes through HideDelayTimer, whose tick calls the immediate overload.
		/// </summary>
		internal void RemoveTooltip(bool delay)
		{
			if(delay)
				HideDelayTimer.Start();
			else
				RemoveTooltip();
		}

		/// <summary>
		/// False when there is no control or it is disposed, which makes Show remove the tooltip.
		/// </summary>
		internal bool IsPointerInsideParent()
		{
			if(m_Parent == null || m_Parent.IsDisposed)
				return false;

			Point p = m_Parent.PointToClient(MousePosition);
			return m_Parent.ClientRectangle.Contains(p);
		}
		#endregion

		#region Appearance
		
		/// <summary>
		/// Shows this instance.
		/// </summary>
		public new void Show()
		{
			if(Disposed)
				return;

			// The pointer left the control during the delay, so the tooltip is removed instead of
			// shown.
			if(!IsPointerInsideParent())
			{
				RemoveTooltip();
				return;
			}

			Size size = Measure();
			if(size == Size.Empty)
			{
				RemoveTooltip();
				return;
			}

			// Creates the window hidden; it becomes visible only through ShowWindow below.
			if(!IsHandleCreated)
			{
				CreateControl();
				Visible = false;
			}
			SuppressBackground = true;
			// Bounds are set before the region and layout because LayoutItems reads Size.
			Bounds = CalculateLocation(size);
			UpdateRegion(size);
			LayoutItems();

			IntPtr handle = Handle;
			// Shows without activation so keyboard focus stays in the application's window.
			NUser32.ShowWindow(handle, NUser32.SW_SHOWNOACTIVATE);
			NUser32.SetTopMost(handle);
			NUser32.BringToFront(handle, false);
			MouseHook.MouseHook();
			IsShown = true;
		}

		/// <summary>
		/// Hides this instance.
		/// </summary>
		public new void Hide()
		{
			// Unlike RemoveTooltip, this keeps m_Parent and the timers, so Show can follow
			// directly.
			if(Disposed)
				return;

			MouseHook.MouseUnhook();
			IsShown = false;
			NUser32.ShowWindow(Handle, NUser32.SW_HIDE);
		}

		internal new void RecreateHandle()
		{
			CreateHandle();
		}

		internal void ReleaseHandle()
		{
			DestroyHandle();
		}

		/// <summary>
		/// Traces the outline clockwise from the top left with arcs of radius 2 at the corners and
		/// closes it into a region that clips the window's shape.
		/// </summary>
		internal void UpdateRegion(Size sz)
		{
			int rounding = 2;
			Rectangle rect;

			int cx = sz.Width, cy = sz.Height;

			System.Drawing.Drawing2D.GraphicsPath path = new System.Drawing.Drawing2D.GraphicsPath();
			rect = new Rectangle(0, 0, 2 * rounding, 2 * rounding);
			path.AddArc(rect, 180F, 90F);							// round top left corner
			path.AddLine(rounding, 0, cx - rounding, 0);		// top

			rect = new Rectangle(cx - 2 * rounding, 0, rounding * 2, rounding * 2 + 10);
			path.AddArc(rect, 270F, 90F);							// round top right corner
			path.AddLine(cx, rounding, cx, cy - rounding);		// right

			rect = new Rectangle(cx - 2 * rounding, cy - 2 * rounding - 1, rounding * 2 - 1, rounding * 2);
			path.AddArc(rect, 0F, 90F);								// round bottom right corner
			path.AddLine(cx - rounding, cy, 0, cy);				// bottom

			rect = new Rectangle(2 * rounding - 4 , cy - 2 * rounding - 1, rounding * 2, rounding * 2);
			path.AddArc(rect, 90F, 90F);							// round bottom left corner
			path.AddLine(0, cy - rounding * 2, 0, rounding);		// left to complete and close region

			path.CloseAllFigures();

			// Replaces the region on each Show, because the size can change between shows.
			Region = new Region(path);
			path.Dispose();
		}

		internal void LayoutItems()
		{
			Size clientSize = Size;
			Size headlineSize = HeaderItem.PrefferedSize;
			Size descriptionSize = BodyItem.PrefferedSize;

			// Header starts at (5,6) and the body sits directly under it; Measure's 10-pixel
			// margin leaves room for these offsets.
			HeaderItem.Bounds = new Rectangle(5, 6, 
				clientSize.Width - 5, headlineSize.Height);

			BodyItem.Bounds = new Rectangle(5, HeaderItem.Bottom,
				clientSize.Width - 5, descriptionSize.Height);
		}
		#endregion

		#region Event Handlers
		void OnTimer(object sender, EventArgs e)
		{
			if(Disposed)
			{
				m_Timer.Stop();
				return;
			}

			switch(State)
			{
				case TooltipState.Show:
					// A held mouse button cancels the tooltip instead of showing it.
					if(MouseButtons != MouseButtons.None)
						RemoveTooltip();
					else
						Show();

					break;
				case TooltipState.Hide:
					IsShown = false;
					break;
			}
			// Stopping here makes each arming fire once.
			m_Timer.Stop();
		}

		/// <summary>
		/// The delay expired without a new SetTooltip, so the tooltip is removed now.
		/// </summary>
		void OnHideDelayTimerTick(object sender, EventArgs args)
		{
			RemoveTooltip();
		}
		#endregion
	}
}
