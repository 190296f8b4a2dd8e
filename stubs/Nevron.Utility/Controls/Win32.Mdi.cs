// Stand-in for the MDI client window of user32, which does not exist here. An MDI client is a WinForms
// control, its MDI children are the forms it holds (front-most first), a child's maximized or minimized
// state is the form's WindowState, and activating a child brings it to the front. The message goes to
// the control's window procedure first; the work the MDI client's default window procedure does in
// Windows (Mono's default procedure does none) follows it, save for WM_MDIDESTROY's, which comes first:
// the client's window procedure reads the child activated after it has called the default one.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.Utility
{
	public static partial class NUser32
	{
		const int WM_MDINEXT = 0x0224;
		const int WM_MDITILE = 0x0226;
		const int WM_MDICASCADE = 0x0227;
		const int WM_MDIICONARRANGE = 0x0228;
		const int MDITILE_HORIZONTAL = 0x0001;

		static bool IsMdiMessage(int msg)
		{
			return msg == WM_MDINEXT || msg == WM_MDITILE || msg == WM_MDICASCADE || msg == WM_MDIICONARRANGE || msg == NWin32.WM_MDIDESTROY;
		}

		/// <summary>
		/// Sends an MDI client message: WM_MDITILE (wParam MDITILE_HORIZONTAL stacks the children, 0
		/// puts them side by side), WM_MDICASCADE, WM_MDIICONARRANGE or WM_MDINEXT (wParam the child,
		/// 0 for the active one; lParam 0 activates the child behind it and sends it to the back,
		/// otherwise the one at the back comes in front) or WM_MDIDESTROY (wParam the child, which is
		/// hidden first, so that the child behind it is the active one; its own close disposes it).
		/// </summary>
		static IntPtr SendMdiMessage(Control client, int msg, IntPtr wParam, IntPtr lParam)
		{
			Control destroyed = msg == NWin32.WM_MDIDESTROY ? FromHandle(wParam) : null;
			if (destroyed != null)
				destroyed.Visible = false;
			Message m = Message.Create(client.Handle, msg, wParam, lParam);
			client.WindowTarget.OnMessage(ref m);

			List<Form> children = new List<Form>();
			foreach (Control c in client.Controls)
			{
				Form child = c as Form;
				if (child != null && child.Visible)
					children.Add(child);
			}
			switch (msg)
			{
				case WM_MDITILE:
					Tile(client, children, (wParam.ToInt64() & MDITILE_HORIZONTAL) != 0);
					break;
				case WM_MDICASCADE:
					Cascade(client, children);
					break;
				case WM_MDIICONARRANGE:
					ArrangeIcons(client, children);
					break;
				case WM_MDINEXT:
					Next(children, FromHandle(wParam) as Form, lParam != IntPtr.Zero);
					break;
			}
			return m.Result;
		}

		/// <summary>The children that are not minimized, restored from maximized.</summary>
		static List<Form> Restored(List<Form> children)
		{
			List<Form> result = new List<Form>();
			foreach (Form child in children)
			{
				if (child.WindowState == FormWindowState.Minimized)
					continue;
				if (child.WindowState == FormWindowState.Maximized)
					child.WindowState = FormWindowState.Normal;
				result.Add(child);
			}
			return result;
		}

		/// <summary>
		/// Tiles the children in lines (rows when stacked, columns side by side): up to three in one
		/// line each, more in a square-ish grid, the front-most first.
		/// </summary>
		static void Tile(Control client, List<Form> children, bool stacked)
		{
			List<Form> tiled = Restored(children);
			int count = tiled.Count;
			if (count == 0)
				return;
			Size area = client.ClientSize;
			int lines = count < 4 ? count : (int)Math.Ceiling(Math.Sqrt(count));
			int index = 0;
			for (int line = 0; line < lines; line++)
			{
				// The lines at the end take the children the even split leaves over.
				int inLine = count / lines + (line >= lines - count % lines ? 1 : 0);
				for (int i = 0; i < inLine; i++, index++)
				{
					Rectangle r;
					if (stacked)
						r = Rectangle.FromLTRB(area.Width * i / inLine, area.Height * line / lines, area.Width * (i + 1) / inLine, area.Height * (line + 1) / lines);
					else
						r = Rectangle.FromLTRB(area.Width * line / lines, area.Height * i / inLine, area.Width * (line + 1) / lines, area.Height * (i + 1) / inLine);
					tiled[index].Bounds = r;
				}
			}
		}

		/// <summary>
		/// Cascades the children from the top left corner, one caption lower and further right each,
		/// the back-most first, so the front-most one ends lowest; each as large as the client area
		/// leaves.
		/// </summary>
		static void Cascade(Control client, List<Form> children)
		{
			List<Form> cascaded = Restored(children);
			int step = SystemInformation.CaptionHeight + SystemInformation.FrameBorderSize.Height;
			Size area = client.ClientSize;
			int count = cascaded.Count;
			Size size = new Size(Math.Max(area.Width - step * (count - 1), step * 4), Math.Max(area.Height - step * (count - 1), step * 4));
			for (int i = 0; i < count; i++)
				cascaded[count - 1 - i].Bounds = new Rectangle(new Point(step * i, step * i), size);
		}

		/// <summary>Lines the minimized children up along the bottom edge, from the left, at the system's icon spacing.</summary>
		static void ArrangeIcons(Control client, List<Form> children)
		{
			Size size = SystemInformation.MinimizedWindowSize;
			int x = 0;
			foreach (Form child in children)
			{
				if (child.WindowState != FormWindowState.Minimized)
					continue;
				child.Bounds = new Rectangle(new Point(x, client.ClientSize.Height - size.Height), size);
				x += Math.Max(size.Width, SystemInformation.MinimizedWindowSpacingSize.Width);
			}
		}

		/// <summary>
		/// Activates the child behind the given one (sending that one to the back) or the one at the
		/// back. A maximized child is restored and the one activated is maximized in its place.
		/// </summary>
		static void Next(List<Form> children, Form current, bool previous)
		{
			if (current == null && children.Count > 0)
				current = children[0];
			int index = children.IndexOf(current);
			if (index < 0 || children.Count < 2)
				return;
			Form next = previous ? children[(index + children.Count - 1) % children.Count] : children[(index + 1) % children.Count];
			bool maximized = current.WindowState == FormWindowState.Maximized;
			if (maximized)
				current.WindowState = FormWindowState.Normal;
			if (!previous)
				current.SendToBack();
			next.BringToFront();
			if (maximized)
				next.WindowState = FormWindowState.Maximized;
			next.Activate();
		}
	}
}
