/*
 * Static helpers for WinForms controls that combine walks over the managed control tree with Win32
 * calls made through the NUser32 and NGdi32 wrappers. Ancestor searches climb Control.Parent from
 * the control's parent upward, so the starting control is never tested itself; descendant searches
 * recurse through Controls depth-first, visiting each parent before its children. Screen-point
 * lookups go from a native window handle to the nearest window that has a managed Control. Several
 * methods read Control.Handle, which creates the window if it doesn't exist yet. BeginUpdate turns
 * painting off and must be followed by an EndUpdate overload to turn it back on.
 */
namespace Nevron.UI.WinForm
{
    using System;
    using System.Runtime.InteropServices;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Drawing.Imaging;
    using System.Windows.Forms;
    using System.Collections;

    using Nevron.Utility;

	/// <summary>
	/// Helper methods for working with controls and their windows.
	/// </summary>
	public class NControlHelper
	{
		/// <summary>
		/// IsWindow matches a control against these types with IsInstanceOfType, so subclasses also
		/// count: a RichTextBox matches through TextBoxBase. The array is public and static, so
		/// changing it changes IsWindow for every caller.
		/// </summary>
		static public Type[] WindowTypes = new Type[] { typeof(TextBoxBase), 
														  typeof(ListBox),
														  typeof(TreeView),
														  typeof(ListView) };
		public NControlHelper()
		{
		}
      #region Helper Methods
      /// <summary>
      /// Copies only these nine properties from one control to the other; visibility, colors and
      /// child controls are not carried over.
      /// </summary>
      public static void CopyControlValues(Control from, Control to)
      {
         to.Location = from.Location;
         to.Size = from.Size;
         to.Dock = from.Dock;
         to.Anchor = from.Anchor;
         to.Enabled = from.Enabled;
         to.Text = from.Text;
         to.Region = from.Region;
         to.Font = from.Font;
         to.AllowDrop = from.AllowDrop;
      }
      /// <summary>
      /// Returns the outermost ancestor, or c itself when it has no parent. For a button in a panel
      /// on a form, the loop moves from the panel to the form and stops there because the form's
      /// Parent is null.
      /// </summary>
      public static Control GetTopLevelParent(Control c)
      {
         if (c == null)
            return null;
         Control parent = c.Parent;
         while(parent != null)
         {
            if (parent.Parent == null)
               break;
            parent = parent.Parent;
         }
         if (parent == null)
            parent = c;
         return parent;
      }
      /// <summary>
      /// Only ancestors are tested, so a control whose own type is t still returns false unless
      /// some container above it also matches.
      /// </summary>
      public static bool HasParentOfType(Control c, Type t)
      {
         if (c == null)
            return false;
         Control parent = c.Parent;
         while(parent != null)
         {
            if (t.IsInstanceOfType(parent))
               return true;
            parent = parent.Parent;
         }
         return false;
      }
      /// <summary>
      /// A null control matches no type, because IsInstanceOfType returns false for null, so the
      /// result is false.
      /// </summary>
      public static bool IsWindow(Control c)
      {
         int nCount = NControlHelper.WindowTypes.Length; 
         for(int i = 0; i < nCount; i++)
			{
            if (NControlHelper.WindowTypes[i].IsInstanceOfType(c))
				   return true;
			}
         return false;
      }
      /// <summary>
      /// Maps c's area to screen coordinates and then into the parent's client coordinates, negates
      /// that origin and gives it the virtual screen's size. For example, if c sits at (10,20) in
      /// the parent, the result starts at (-10,-20).
      /// </summary>
      public static Rectangle GetDockPaintRect(Control parent, Control c)
      {
         Rectangle rScreen = new Rectangle(0, 0, c.Width, c.Height);
         rScreen = c.RectangleToScreen(rScreen);
         Rectangle rClient = parent.RectangleToClient(rScreen);
         // The returned rectangle starts at the negated offset and has the virtual screen's size.
         Rectangle r = NThemeManager.Instance.VirtualScreen;
         rClient.X = -rClient.X;
         rClient.Y = -rClient.Y;
         rClient.Size = r.Size;
         return rClient;
      }
      /// <summary>
      /// Docks children against a shrinking rectangle, visiting them from the last index to the
      /// first. Top, Bottom, Left and Right each take a strip and shrink the remaining area. After
      /// the loop, the lowest-index Fill child gets whatever area is left. Example: a 200x100
      /// display area, then a Top child of height 20, then a Left child of width 50, leaves
      /// (50,20,150,80) for Fill.
      /// </summary>
      public static void LayoutDockedControls(Control container)
      {
         // Arrange dockable controls
         Rectangle displayRect = container.DisplayRectangle;
         int left = displayRect.X;
         int top = displayRect.Y;
         int right = displayRect.X + displayRect.Width;
         int bottom = displayRect.Y + displayRect.Height;
         int count = container.Controls.Count;
         int width = 0;	
         int height = 0;
         Control lastDockedControl = null;
         int i;
         for (i = count -1; i >= 0; i--)
         {
            Control child = container.Controls[i];
            width = child.Width;
            height = child.Height;

            switch(child.Dock)
            {
               case DockStyle.Top:
                  child.SetBounds(left, top, right-left, height,
                     BoundsSpecified.None);
                  // The height is read back from Bounds after SetBounds, so a control that limits
                  // its own height takes up only the height it actually got.
                  top += child.Bounds.Height;
                  break;
               case DockStyle.Bottom:
                  bottom -= height;
                  child.SetBounds(left, bottom, right-left, height,
                     BoundsSpecified.None);
                  break;
               case DockStyle.Left:
                  child.SetBounds(left, top, width, bottom-top,
                     BoundsSpecified.None);
                  left += child.Bounds.Width;
                  break;
               case DockStyle.Right:
                  right -= width;
                  child.SetBounds(right, top, width, bottom-top,
                     BoundsSpecified.None);
                  break;
               case DockStyle.Fill:
                  // An MdiClient is not sized here; it is sized after the loop only if it is the
                  // last Fill child found.
                  if (!( child is MdiClient))
                  {
                     child.SetBounds(left, top, right - left, bottom - top, BoundsSpecified.None);
                  }
                  lastDockedControl = child;
                  break;
            }
         }
         if (lastDockedControl != null)
         {
            // Fill children can appear before later docked strips in the loop, so the final Fill
            // child is sized again here to cover only the area that remains after every strip.
            lastDockedControl.SetBounds(left, top, right-left, bottom-top, 
               BoundsSpecified.None);
         }
      }
      /// <summary>
      /// Bounds are in the parent's client coordinates, and MapWindowPoints converts both corners
      /// of the RECT to screen coordinates, as the count of 2 requests. With no parent the source
      /// handle is zero, meaning the desktop, so the bounds come back unchanged.
      /// </summary>
      public static Rectangle BoundsToScreen(Control c)
      {
         Rectangle rect = c.Bounds;
         NWin32.RECT r = new NWin32.RECT();
         r.left = rect.X;
         r.top = rect.Y;
         r.right = r.left + rect.Width;
         r.bottom = r.top + rect.Height;
         NUser32.MapWindowPoints(c.Parent != null ? c.Parent.Handle : IntPtr.Zero, IntPtr.Zero, ref r, 2);
         return Rectangle.FromLTRB(r.left, r.top, r.right, r.bottom);
      }
      /// <summary>
      /// Reads the live window style to test the WS_HSCROLL bit, which creates the handle if none
      /// exists yet.
      /// </summary>
      public static bool HScroll(Control c)
      {
         int value = NUser32.GetWindowLong(c.Handle, NUser32.GWL_STYLE);
         int hscroll = NUser32.WS_HSCROLL;
         return (value & hscroll) == hscroll;
      }
      public static bool VScroll(Control c)
      {
         int value = NUser32.GetWindowLong(c.Handle, NUser32.GWL_STYLE);
         return (value & NUser32.WS_VSCROLL) == NUser32.WS_VSCROLL;
      }
      public static Control GetParentOfType(Control child, Type parentType)
      {
         if (child == null)
            return null;
         Control parent = child.Parent;
         while(parent != null)
         {
            if (parentType.IsInstanceOfType(parent))
               return parent;
            parent = parent.Parent;
         }
         return null;
      }
      /// <summary>
      /// pt is in screen coordinates. WindowFromPoint can return a native child window with no
      /// Control, such as an edit box inside a combo box, so the search climbs from there to the
      /// nearest managed window.
      /// </summary>
      public static Control ControlFromPoint(Point pt)
      {
         IntPtr hwnd = NUser32.WindowFromPoint(new NWin32.POINT() { x = pt.X, y = pt.Y });
         return GetFirstManagedParent(hwnd);
      }
      /// <summary>
      /// Tests hwnd itself first and then its native parents. Returns null when the chain reaches a
      /// zero handle without finding a managed control.
      /// </summary>
      public static Control GetFirstManagedParent(IntPtr hwnd)
      {

         Control c = Control.FromHandle(hwnd);
         while(c == null)
         {
            hwnd = NUser32.GetParent(hwnd);
            if (hwnd == IntPtr.Zero)
               return null;
            c = Control.FromHandle(hwnd);
         }
         return c;
      }
      /// <summary>
      /// GetParentOfType skips the control it starts from, so the control directly under the point
      /// is never returned, even if it matches type; only one of its ancestors can be.
      /// </summary>
      public static Control FirstControlFromPoint(Point pt, Type type)
      {
         Control c = ControlFromPoint(pt);
         if (c == null)
            return null;
         return GetParentOfType(c, type);
      }
      /// <summary>
      /// Depth-first search: each child is tested before its descendants, and the search stops at
      /// the first match.
      /// </summary>
      public static bool HasChildOfType(Control parent, Type controlType, 
         bool nested)
      {
         if (parent == null)
            return false;
         int n = parent.Controls.Count;
         Control child = null;
         Control.ControlCollection coll = parent.Controls;
         for (int i = 0; i < n; i++)
         {
            child = coll[i];
            if (controlType.IsInstanceOfType(child))
               return true;
            if (nested)
            {
               bool bHasChild = HasChildOfType(child, controlType, nested);
               if (bHasChild)
                  return true;
            }
         }
         return false;
      }
      public static bool HasVisibleChild(Control parent)
      {
         if (parent == null)
            return false;
         int n = parent.Controls.Count;
         Control child = null;
         Control.ControlCollection coll = parent.Controls;
         for (int i = 0; i < n; i++)
         {
            child = coll[i];
            if (child.Visible)
               return true;
         }
         return false;
      }
      /// <summary>
      /// The children are copied into an array first because adding a control to newParent removes
      /// it from oldParent's collection, which would shift indices during a direct loop. The
      /// controls are moved, not duplicated.
      /// </summary>
      public static void CopyChildControls(Control oldParent, Control newParent)
      {
         Control.ControlCollection oldcoll = oldParent.Controls;
         int n = oldcoll.Count;
         Control[] controls = new Control[n];
         oldcoll.CopyTo(controls, 0);
         for (int i = 0; i < n; i++)
         {
            Control c = controls[i];
            newParent.Controls.Add(c);
         }
      }
      /// <summary>
      /// Counts every matching ancestor, not the child itself; e.g. a control inside two nested
      /// Panels gives 2 for typeof(Panel).
      /// </summary>
      public static int GetParentTypeOccurances(Control child, Type parentType)
      {
         if (child == null)
            return 0;
         Control parent = child.Parent;
         int n = 0;
         while(true)
         {
            if (parent == null)
               return n;
            if (parentType.IsInstanceOfType(parent))
               n++;
            parent = parent.Parent;
         }
      }
      /// <summary>
      /// Collects matches in pre-order. When nested is false, only direct children are examined.
      /// parent must not be null.
      /// </summary>
      public static ArrayList GetChildrenOfType(Control parent, Type type, 
         bool nested)
      {
         int n = parent.Controls.Count;
         // Cache
         Control.ControlCollection coll = parent.Controls;
         Control child = null;
         ArrayList list = new ArrayList();
         for (int i = 0; i < n; i++)
         {
            child = coll[i];
            if (type.IsInstanceOfType(child))
            {
               list.Add(child);
            }
            if (nested)
               list.AddRange(GetChildrenOfType(child, type, true));
         }
         return list;
      }
      /// <summary>
      /// GetFocus reports the focused native window of the calling thread. If that window has no
      /// managed Control, the native parents are searched for the nearest one that does.
      /// </summary>
      public static Control GetFocusedControl()
      {
         IntPtr hwnd = NUser32.GetFocus();
         if (hwnd == IntPtr.Zero)
            return null;
         Control c = Control.FromHandle(hwnd);
         if (c != null)
            return c;
         IntPtr parent = NUser32.GetParent(hwnd);
         while(parent != IntPtr.Zero)
         {
            Control parentC = Control.FromHandle(parent);
            if (parentC != null)
               return parentC;
            parent = NUser32.GetParent(parent);
         }
         return null;
      }
      /// <summary>
      /// Selects the first selectable control in depth-first order. A child that cannot be selected
      /// is searched through before moving on to its next sibling.
      /// </summary>
      public static Control ActivateChildControl(Control parent)
      {
         int n = parent.Controls.Count;
         Control child = null;
         Control select = null;
         for (int i = 0; i < n; i++)
         {
            child = parent.Controls[i];
            if (child.CanSelect)
            {
               child.Select();
               return child;
            }
            else
            {
               select = ActivateChildControl(child);
               if (select != null)
                  return select;
            }
         }
         return null;
      }
      /// <summary>
      /// Gets the rectangle of the control which needs update
      /// </summary>
      /// <param name="control">A internal Control instance</param>
      /// <returns>A rectangle with dimensions - Empty, if there is no update region.</returns>
      public static System.Drawing.Rectangle GetUpdateRect(Control control)
      {
         if (control == null)
            return Rectangle.Empty;
         NWin32.RECT rect = new NWin32.RECT();
         // bErase is false, so no WM_ERASEBKGND is triggered. The returned rectangle is in client
         // coordinates.
         NUser32.GetUpdateRect(control.Handle, out rect, false);
         return System.Drawing.Rectangle.FromLTRB(rect.left, rect.top, rect.right, rect.bottom);
      }
      /// <summary>
      /// Invalidates the frame of a control
      /// </summary>
      /// <param name="control">Control to invalidate</param>
      /// <param name="bounds">Bounds of the control</param>
      /// <param name="borderWidth">Width of the control frame</param>
      public static void InvalidateFrame(Control control, Rectangle bounds, int borderWidth)
      {
         if (control == null)
            return;
         // The frame is the bounds minus an inset rectangle. Example: bounds (0,0,100,50) with
         // borderWidth 2 give center (2,2,96,46), so only a 2-pixel ring is invalidated, including
         // child controls.
         int consW = 2*borderWidth;
         Rectangle center = new Rectangle(
            bounds.Left + borderWidth, 
            bounds.Top + borderWidth, 
            bounds.Width - consW, 
            bounds.Height - consW);
         Region r = new Region(bounds);
         r.Exclude(center);
         control.Invalidate(r, true);
         r.Dispose();
      }
      /// <summary>
      /// Gets the window rectangle of a control
      /// </summary>
      /// <param name="c">The control for which to determine the window rectangle</param>
      /// <returns>The window rectangle of the control</returns>
      public static System.Drawing.Rectangle GetWindowRect(Control c)
      {
         if (c == null)
            return Rectangle.Empty;
         NWin32.RECT rect = new NWin32.RECT();
         NUser32.GetWindowRect(c.Handle, ref rect);
         return new System.Drawing.Rectangle(rect.left, rect.top, rect.right - rect.left, rect.bottom - rect.top);
      }
      public static void BeginUpdate(Control c)
      {
         if (c == null)
            return;
         // WM_SETREDRAW with wParam 0 stops the window from redrawing until an EndUpdate call
         // sends a nonzero value.
         NUser32.SendMessage(c.Handle, NUser32.WM_SETREDRAW, 0, 0);
      }
      public static void EndUpdate(Control c, bool refresh)
      {
         if (c == null)
            return;
         // -1 is a nonzero wParam, which turns redrawing back on. The re-enable does not repaint
         // by itself, which is why refresh invalidates the control and its children.
         NUser32.SendMessage(c.Handle, NUser32.WM_SETREDRAW, -1, 0);
         if (refresh)
            c.Invalidate(true);
      }
      public static void EndUpdate(Control c, Rectangle invalid)
      {
         if (c == null)
            return;
         NUser32.SendMessage(c.Handle, NUser32.WM_SETREDRAW, -1, 0);
         // Repaints only the given rectangle, with child controls, after redrawing is turned back
         // on.
         c.Invalidate(invalid, true);
      }

      public static void NCRefresh(Control c, bool active)
      {
         if (c == null || c.Disposing)
            return;
         int wParam = active ? 1 : 0;
         // WM_NCACTIVATE with wParam 1 draws the non-client area as active and with 0 as inactive.
         // The Disposing check skips controls that are in teardown.
         NUser32.SendMessage(c.Handle, NUser32.WM_NCACTIVATE, wParam, 0);
      }
      public static void NCActivate(Control c, bool active)
      {
         if (c == null || c.Disposing)
            return;
         int wParam = active ? 1 : 0;
         // Sends the same message as NCRefresh.
         NUser32.SendMessage(c.Handle, NUser32.WM_NCACTIVATE, wParam, 0);
      }
      public static Control GetPrefferedControlForFocus(Control parent, Type[] excluded)
      {
         // Candidates are visible and enabled descendants in pre-order. Excluded types are left
         // out, but their own children are still searched.
         ArrayList list = GetAllChildren(parent, true, true, excluded);
         int n = list.Count;
         for (int i = 0; i < n; i++)
         {
            Control c = (Control)list[i];
            if (c.CanSelect)
               return c;
         }
         return null;
      }
      public static ArrayList GetAllChildren(Control parent, bool visibleOnly, 
         bool enabledOnly)
      {
         return GetAllChildren(parent, visibleOnly, enabledOnly, null);
      }
      public static ArrayList GetAllChildren(Control parent, bool visibleOnly, 
         bool enabledOnly, Type[] excluded)
      {
         ArrayList list = new ArrayList();
         GetChildrenR(parent, list, visibleOnly, enabledOnly, excluded);
         return list;
      }
      /// <summary>
      /// bVisible holds both the Visible and Enabled filters. A control that fails either one is
      /// left out together with its whole subtree, while an excluded type drops only that control
      /// and its descendants are still searched.
      /// </summary>
      static void GetChildrenR(Control parent, ArrayList list, bool visibleOnly, 
         bool enabledOnly, Type[] excluded)
      {
         int n = parent.Controls.Count;
         for (int i = 0; i < n; i++)
         {
            Control c = parent.Controls[i];
            bool bVisible = true;
            bool bExcluded = false;
            if (visibleOnly)
               bVisible = bVisible && c.Visible;
            if (enabledOnly)
               bVisible = bVisible && c.Enabled;
            if (excluded != null)
            {
               foreach(Type t in excluded)
               {
                  if (t.IsInstanceOfType(c))
                  {
                     bExcluded = true;
                     break;
                  }
               }
            }
            if (bVisible)
            {
               if (!bExcluded)
                  list.Add(c);
               GetChildrenR(c, list, visibleOnly, enabledOnly, excluded);
            }
         }
      }
      public static Bitmap PrintClient(Control c)
      {
         return PrintClient(c, Rectangle.Empty);
      }
      public static Bitmap PrintClient(Control c, Rectangle clip)
      {
         // Returns null when there is no handle, when the area is empty, or when rendering throws.
         // The caller owns and disposes the returned bitmap.
         if (!c.IsHandleCreated)
            return null;
         Graphics g = null;
         NHdcWrapper gdi = null;
         Bitmap bitmap = null;
         try
         {
            Rectangle rect = c.ClientRectangle;
            // Rectangle.Empty means the whole client area. Otherwise clip is in client
            // coordinates. Example: clip (10,5,40,20) gives a 40x20 bitmap, and the translation by
            // (-10,-5) places the clip's corner at the bitmap origin.
            bool bClip = (clip != Rectangle.Empty);
            if (bClip)
               rect = clip;
            if (rect.Width <= 0 || rect.Height <= 0)
               return null;
            bitmap = new Bitmap(rect.Width, rect.Height, PixelFormat.Format32bppArgb);
            g = Graphics.FromImage(bitmap);
            if (bClip)
               g.TranslateTransform(-clip.Left, -clip.Top);
            gdi = new NHdcWrapper(g);
            IntPtr hdc = gdi.GetHdc();
            IntPtr flags = new IntPtr(NUser32.PRF_CHILDREN | NUser32.PRF_CLIENT | NUser32.PRF_NONCLIENT);
            // WM_PRINT asks the window to draw its client area, its non-client area and its child
            // windows into the bitmap's device context.
            NUser32.SendMessage(c.Handle, NUser32.WM_PRINT, hdc, flags);

            // The HDC wrapper is disposed before the Graphics it came from, in reverse order of
            // creation, and both are disposed before the bitmap is returned.
            gdi.Dispose();
            g.Dispose();

            return bitmap;
         }
         catch(Exception)
         {
            if (gdi != null)
               gdi.Dispose();
            if (g != null)
               g.Dispose();
            if (bitmap != null)
               bitmap.Dispose();
            return null;
         }
      }
      /// <summary>
      /// Returns the directly contained controls whose Dock is anything other than None, in
      /// collection order.
      /// </summary>
      public static ArrayList GetDockedControls(Control parent)
      {
         // Cache
         Control.ControlCollection collection = parent.Controls;
         int n = collection.Count;
         Control c;
         ArrayList list = new ArrayList();
         for (int i = 0; i < n; i++)
         {
            c = collection[i];
            if (c.Dock != System.Windows.Forms.DockStyle.None)
            {
               list.Add(c);
            }
         }
         return list;
      }
      public static bool TrackMouseEvent(Control c, uint flags)
      {
         if (!c.IsHandleCreated || c.IsDisposed)
            return false;
         NUser32.TRACKMOUSEEVENT ed = new NUser32.TRACKMOUSEEVENT();
         // Hover event settings
         ed.cbSize = Marshal.SizeOf(ed);
         ed.dwFlags = flags;
         ed.hwndTrack = c.Handle;
         return NUser32.TrackMouseEvent(ref ed);
      }
      /// <summary>
      /// Determines whether the control contains the mouse
      /// </summary>
      /// <param name="c">Control to perform the check</param>
      /// <param name="firstUnder">If true the method first tests whether the control 
      /// is the first control under the mouse and returns false if it is not. 
      /// The method then returns true if the mouse is over a visible region 
      /// of the control.</param>
      /// <returns>Whether the control contains the mouse</returns>
      public static bool ControlContainsMouse(Control c, bool firstUnder)
      {
         // The mouse position comes from Control.MousePosition in screen coordinates. With
         // firstUnder set, the test fails unless c is the managed control found under the cursor.
         if (!c.IsHandleCreated)
            return false;
         Point pt = Control.MousePosition;
         if (firstUnder)
         {
            Control fc = NControlHelper.ControlFromPoint(pt);
            if (fc != c)
               return false;
         }
         IntPtr hwnd = c.Handle;
         IntPtr dc = NUser32.GetWindowDC(hwnd);
         IntPtr clipRgn = NGdi32.CreateRectRgn(0,0,0,0);
         // SYSRGN fills clipRgn with the window's visible region in screen coordinates, so the
         // screen-space mouse point can be tested directly. The DC and the region are released
         // afterwards.
         NGdi32.GetRandomRgn(dc, clipRgn, NGdi32.SYSRGN);
         bool contains = NGdi32.PointInRegion(clipRgn, pt);
         NUser32.ReleaseDC(hwnd, dc);
         NGdi32.DeleteObject(clipRgn);
         return contains;
      }

      public static System.Drawing.Rectangle GetClientRect(Control c)
      {
         // Returns an empty rectangle without a handle. Otherwise the client rectangle, whose
         // origin is always (0,0).
         if (c == null || ! c.IsHandleCreated)
            return Rectangle.Empty;
         NWin32.RECT rect = new NWin32.RECT();
         NUser32.GetClientRect(c.Handle, ref rect);
         return NLayoutHelper.RectangleFromRect(rect);
      }

      public static void UpdateVisibility(IntPtr handle, bool show)
      {
         // Sets or clears only the WS_VISIBLE bit and writes back the other style bits just as
         // they were read.
         long style = NUser32.GetWindowLong(handle, NUser32.GWL_STYLE);
         long nstyle;
         if (show)
            nstyle = (style | NUser32.WS_VISIBLE);
         else
            nstyle = (style & ~NUser32.WS_VISIBLE);
         NUser32.SetWindowLong(handle, NUser32.GWL_STYLE, new IntPtr(nstyle));
      }

      #endregion
   }
}
