/*
 * Hooks a control's native window to reserve and paint a border in the non-client area. While
 * m_BorderSize is nonzero, WM_NCCALCSIZE shrinks the proposed client rectangle by that many pixels
 * on each side, WM_WINDOWPOSCHANGING forces a frame recalculation, and WM_NCPAINT draws the border
 * through the control's NControlRenderer or through DrawBorder. The constructor does not call
 * AssignHandle, so no messages arrive until a handle is assigned to this instance. The handle is
 * released on WM_DESTROY, on WM_NCDESTROY, or as soon as m_Control is null.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	#region LizardDisplay class
	internal class LizardDisplay : NativeWindow 
	{
		private const int WM_NCDESTROY = 0x0082;
		private const int SWP_FRAMECHANGED = 0x0020;

		// reference to owner
		internal Control m_Control;
		internal bool m_ClientOnly;	
		internal int m_BorderSize;

		internal LizardDisplay(Control c)
		{
			this.m_Control = c;
			this.m_BorderSize = 0;
			this.m_ClientOnly = true;		
		}
		protected override void WndProc(ref Message m)
		{	
			// With no owner control left, the window is unhooked, but the current message still
			// gets default handling.
			if (this.m_Control == null)
			{
				ReleaseHandle();
				base.WndProc (ref m);
				return;
			}

			switch (m.Msg) 
			{
				case Nevron.Utility.NWin32.WM_WINDOWPOSCHANGING:
					if (this.m_BorderSize != 0)
					{	
						Nevron.Utility.NWin32.WINDOWPOS wp = (Nevron.Utility.NWin32.WINDOWPOS) m.GetLParam(typeof(Nevron.Utility.NWin32.WINDOWPOS));
						// Forcing SWP_FRAMECHANGED makes Windows send WM_NCCALCSIZE on each move
						// or resize, so the border inset is applied again.
						if ((wp.flags & SWP_FRAMECHANGED) == 0)						
							wp.flags |= SWP_FRAMECHANGED;
						Marshal.StructureToPtr(wp, m.LParam, true);
					}
					base.WndProc (ref m);
					break;
				case Nevron.Utility.NWin32.WM_DESTROY:					
					ReleaseHandle();
					base.WndProc (ref m);
					break;
				case Nevron.Utility.NWin32.WM_NCCALCSIZE:
					// A zero wParam means lParam points to a plain RECT rather than
					// NCCALCSIZE_PARAMS, so that case goes straight to default handling.
					if (m.WParam.ToInt32() == 0)
					{
						base.WndProc (ref m);
						return;
					}

					if (this.m_BorderSize != 0)
					{
						Nevron.Utility.NWin32.NCCALCSIZE_PARAMS p = (Nevron.Utility.NWin32.NCCALCSIZE_PARAMS) m.GetLParam(typeof(Nevron.Utility.NWin32.NCCALCSIZE_PARAMS));

						// The inset is applied before default processing: a 100x50 rectangle with
						// m_BorderSize 2 becomes 96x46, moved in by 2 on every side.
						p.rgc1.left		+= this.m_BorderSize;
						p.rgc1.right	-= this.m_BorderSize;
						p.rgc1.top		+= this.m_BorderSize;
						p.rgc1.bottom	-= this.m_BorderSize;

						Marshal.StructureToPtr(p, m.LParam, true);
					}
					base.WndProc (ref m);
					break;
				case Nevron.Utility.NWin32.WM_NCPAINT:	
					if (this.m_BorderSize == 0)
					{
						base.WndProc (ref m);
						return;
					}

					// Default non-client painting runs first, so the custom border is drawn over
					// it.
					base.WndProc (ref m);
					
					// GetWindowDC covers the whole window, including the non-client area. The
					// Graphics object is disposed before the DC is released.
					IntPtr hWnd = Nevron.Utility.NUser32.GetWindowDC(m.HWnd);
					System.Drawing.Graphics g = System.Drawing.Graphics.FromHdc(hWnd);
					
					// A renderer provider whose Renderer is not an NControlRenderer gets no border
					// drawn at all.
					if (this.m_Control is INRendererProvider)
					{
						NControlRenderer r = ((INRendererProvider)this.m_Control).Renderer as NControlRenderer;
						if (r != null)
							r.DrawParentBorder(g);
					}
					else
						DrawBorder(g);
					
					g.Dispose();
					Nevron.Utility.NUser32.ReleaseDC(m.HWnd, hWnd);
					break;
				case WM_NCDESTROY:
					ReleaseHandle();
					base.WndProc (ref m);
					break;
				default:
					base.WndProc (ref m);
					break;
			}
		}

		/// <summary>
		/// Only palette providers get a border. A flat, unthemed palette gets a single flat 3D
		/// border. Other palettes get a control-coloured rectangle one pixel inside a BoundsOuter
		/// 3D border.
		/// </summary>
		internal void DrawBorder(System.Drawing.Graphics g)
		{
			if (!(this.m_Control is INPaletteProvider))
				return;

			NPalette p = ((INPaletteProvider)this.m_Control).Palette;

			Color dark	= p.m_ColorTable.m_Border.Color;
			Color back	= p.m_ColorTable.m_Control.Color;

			// Width and height are reduced by one because GDI+ rectangle outlines also cover the
			// right and bottom edge pixels.
			Rectangle rect = new Rectangle(0, 0, this.m_Control.Width, this.m_Control.Height);
			rect.Width -= 1; 
			rect.Height -= 1; 
			
			// draw inner and outer border
			BorderStyle3D style = BorderStyle3D.BoundsOuter;
			
			if (p.BlendStyle == BlendStyle.Flat && !p.m_UseThemes)
			{
				style = BorderStyle3D.Flat;
				NUIRenderer.DrawBorder3D(g, rect, style, back, dark);
			}
			else
			{		
				rect.Inflate(-1 , -1);

				Pen innerPen = new Pen(p.m_ColorTable.m_Control.Color);
			
				g.DrawRectangle(innerPen, rect);	
				innerPen.Dispose();

				rect.Inflate( 1 , 1);

				NUIRenderer.DrawBorder3D(g, rect, style, back, dark);
			}		
		}
	}
	#endregion
}
