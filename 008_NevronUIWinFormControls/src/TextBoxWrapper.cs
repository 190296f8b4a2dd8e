/*
 * Subclasses the first child control of an NNumericUpDown. Unless the palette is flat and
 * unthemed, it takes over that control's painting and forwards its mouse messages. WM_PAINT clears
 * the window to the control colour and draws only the decrement and increment buttons through the
 * parent's renderer. Mouse move, left press, release, double-click and leave messages become calls
 * to the parent's spin handlers, followed by default processing.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region SpinControl
	internal class TextBoxWrapper : NativeWindow 
	{
                
		internal NNumericUpDown m_Parent;
		internal Control m_Control;

		internal TextBoxWrapper(NNumericUpDown parent)
		{
			this.m_Parent = parent;
			// The parent must already have a child; Controls[0] is the wrapped window, and reading
			// its Handle creates the handle if needed.
			this.m_Control = this.m_Parent.Controls[0];
			AssignHandle(this.m_Control.Handle);
		}
		protected override void WndProc(ref Message m)
		{
			// The palette is read on every message, so a change of blend style or themes takes
			// effect at once.
			NPalette palette = this.m_Parent.m_Renderer.m_Palette;

			bool drawCustomBorder = (palette.BlendStyle == BlendStyle.Flat) && !palette.m_UseThemes;

			// Flat, unthemed palettes leave every message, painting included, to the default
			// window procedure.
			if (drawCustomBorder)
			{
				base.WndProc (ref m);
				return;
			}


			switch (m.Msg) 
			{
				case Nevron.Utility.NWin32.WM_PAINT:
				{
					// skip standard border
					Nevron.Utility.NUser32.PAINTSTRUCT paint = new Nevron.Utility.NUser32.PAINTSTRUCT();
					// BeginPaint and EndPaint validate the update region, and because base.WndProc
					// is skipped, the default border and contents are not drawn.
					IntPtr hWnd = Nevron.Utility.NUser32.BeginPaint(m.HWnd, ref paint);
					System.Drawing.Graphics g = System.Drawing.Graphics.FromHdc(hWnd);

					g.Clear(this.m_Parent.m_Renderer.m_Palette.m_ColorTable.m_Control.Color);
					
					// draw arrow buttons but no borders
					this.m_Parent.m_Renderer.DrawButton(g, this.m_Parent.m_DecButton);
					this.m_Parent.m_Renderer.DrawButton(g, this.m_Parent.m_IncButton);

					g.Dispose();
					Nevron.Utility.NUser32.EndPaint(m.HWnd, ref paint);					
					m.Result = IntPtr.Zero;
					return;
				}

				case Nevron.Utility.NWin32.WM_DESTROY:					
					// The wrapper unhooks itself before the window is destroyed.
					ReleaseHandle();
					base.WndProc (ref m);
					return;

				case Nevron.Utility.NWin32.WM_MOUSEMOVE:			
				{					
					// Client coordinates come from the low and high words of lParam.
					int x = Nevron.Utility.NUser32.LoWord(m.LParam);
					int y = Nevron.Utility.NUser32.HiWord(m.LParam);

					MouseEventArgs args = new MouseEventArgs(MouseButtons.None, 1, x, y, 0);
					this.m_Parent.OnSpinMouseMove(args);
					base.WndProc (ref m);
					return;
				}
				case Nevron.Utility.NWin32.WM_LBUTTONDOWN:
				{
					int x = Nevron.Utility.NUser32.LoWord(m.LParam);
					int y = Nevron.Utility.NUser32.HiWord(m.LParam);

					MouseEventArgs args = new MouseEventArgs(MouseButtons.Left, 1, x, y, 0);
					this.m_Parent.OnSpinMouseDown(args);
					base.WndProc (ref m);
					return;
				}
				case Nevron.Utility.NWin32.WM_LBUTTONUP:
				{
					int x = Nevron.Utility.NUser32.LoWord(m.LParam);
					int y = Nevron.Utility.NUser32.HiWord(m.LParam);

					MouseEventArgs args = new MouseEventArgs(MouseButtons.Left, 1, x, y, 0);
					this.m_Parent.OnSpinMouseUp(args);
					base.WndProc (ref m);
					return;
				}
				case Nevron.Utility.NWin32.WM_LBUTTONDBLCLK:
				{
					int x = Nevron.Utility.NUser32.LoWord(m.LParam);
					int y = Nevron.Utility.NUser32.HiWord(m.LParam);

					// A double-click is reported to OnSpinMouseDown with a click count of 2.
					MouseEventArgs args = new MouseEventArgs(MouseButtons.Left, 2, x, y, 0);
					this.m_Parent.OnSpinMouseDown(args);
					base.WndProc (ref m);
					return;
				}
				case Nevron.Utility.NWin32.WM_MOUSELEAVE:	
					this.m_Parent.OnSpinMouseLeave();
					base.WndProc (ref m);	
					return;
				// do not call base.WndProc()
				case Nevron.Utility.NWin32.WM_ERASEBKGND:				
				{
					// Returning zero without default handling leaves the background unerased;
					// WM_PAINT clears it instead.
					m.Result = IntPtr.Zero;	
					return;
				}
				default:
					break;
			}
	
			base.WndProc (ref m);
		}
	}
	#endregion
}
