/*
 * Wraps the WinForms tree view so that reflected NM_CUSTOMDRAW notifications reach an
 * NTreeViewRenderer instead of the base control, and keeps the palette that renderer paints with.
 * Drag events keep the node under the pointer in m_DropHighlight, which GetNodeState reports as
 * drop-highlighted; the tree repaints when that node changes or the drag ends.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A tree view whose nodes NTreeViewRenderer draws in the palette's colours through the native
	/// control's custom-draw notifications.
	/// </summary>
	[ToolboxItem(true)]
	public class NTreeView : TreeView, INPaletteProvider
	{
		public NTreeView()
		{
			m_Renderer = new NTreeViewRenderer(this);
		}

		#region Node state

		/// <summary>
		/// The TVIS state bits of the node: selected, and drop-highlighted while it is the drop target.
		/// </summary>
		internal int GetNodeState(TreeNode node)
		{
			int state = 0;
			if (node.IsSelected)
				state |= (int)Nevron.Utility.NWin32.TVIS.SELECTED;
			if (node == m_DropHighlight)
				state |= (int)Nevron.Utility.NWin32.TVIS.DROPHILITED;
			return state;
		}

		protected override void OnDragOver(DragEventArgs e)
		{
			base.OnDragOver(e);

			// e.X and e.Y are screen coordinates, so they are turned into client ones first; over
			// empty space GetNodeAt gives null, which clears the highlight, and repainting only on
			// a change avoids a redraw for every drag-over message.
			TreeNode node = GetNodeAt(PointToClient(new Point(e.X, e.Y)));
			if (node != m_DropHighlight)
			{
				m_DropHighlight = node;
				Invalidate();
			}
		}

		protected override void OnDragLeave(EventArgs e)
		{
			base.OnDragLeave(e);
			m_DropHighlight = null;
			Invalidate();
		}

		protected override void OnDragDrop(DragEventArgs e)
		{
			base.OnDragDrop(e);
			m_DropHighlight = null;
			Invalidate();
		}

		#endregion

		#region Palette

		[Category("Nevron.PaletteProvider")]
		public NPalette Palette
		{
			get { return m_Renderer.Palette; }
			set
			{
				if (value == null)
					throw new ArgumentException("You may not assign null as Palette.");

				// The new palette takes over the current one's inheritance setting, so assigning a
				// palette keeps PaletteInheritance as it was.
				value.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;
				m_Renderer.Palette = value;
				Invalidate();
			}
		}

		[Category("Nevron.PaletteProvider")]
		[DefaultValue(PaletteInheritance.All)]
		public PaletteInheritance PaletteInheritance
		{
			get { return m_Renderer.m_Palette.m_PaletteInheritance; }
			set { m_Renderer.m_Palette.m_PaletteInheritance = value; }
		}

		public virtual void ApplyPalette(NPalette palette)
		{
			// With null, the renderer keeps its palette and only its colours are applied again.
			if (palette != null)
				m_Renderer.m_Palette.Copy(palette);

			BackColor = m_Renderer.m_Palette.m_ColorTable.m_Window.Color;
			ForeColor = m_Renderer.m_Palette.m_ColorTable.m_WindowText.Color;
			Invalidate();
		}

		#endregion

		#region Custom draw

		protected override void WndProc(ref Message m)
		{
			// WM_NOTIFY (0x4E) reflected back by the parent (0x2000 added); custom-draw
			// notifications return without base.WndProc, so the result the renderer puts into m is
			// what the native control gets.
			if (m.Msg == WM_REFLECT_NOTIFY)
			{
				Nevron.Utility.NWin32.NMHDR header = (Nevron.Utility.NWin32.NMHDR)m.GetLParam(typeof(Nevron.Utility.NWin32.NMHDR));
				if (header.code == NM_CUSTOMDRAW)
				{
					m_Renderer.OnCustomDraw(ref m);
					return;
				}
			}

			base.WndProc(ref m);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && m_Renderer != null)
				m_Renderer.Dispose();

			base.Dispose(disposing);
		}

		#endregion

		#region Fields

		const int WM_REFLECT_NOTIFY = 0x204E;
		const int NM_CUSTOMDRAW = -12;

		internal NTreeViewRenderer m_Renderer;
		internal TreeNode m_DropHighlight;

		#endregion
	}
}
