/*
 * Owner-draws tree view nodes by answering the native custom-draw notification in three stages. At
 * prepaint it asks for per-item notifications. At item prepaint it caches the node, its bounds,
 * its selection and hot state and the tree's focus, and sets the native text colors to the tree
 * back color. At item postpaint it paints the background, the border and the text over the item
 * and tells the control to skip default drawing. The Draw helpers read these cached fields, so
 * they rely on an item prepaint having run for the same node first.
 */
namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.Drawing;
	using System.Windows.Forms;

	using Nevron.Utility;
	using Nevron.Dom;

	/// <summary>
	/// Custom draws a tree view control
	/// </summary>
	public class NTreeViewRenderer : NControlRenderer
	{
		#region Constructors and Finalizer

		public NTreeViewRenderer(NTreeView Tree) : base(Tree)
		{
			m_Tree = Tree;

			m_bVisualStyleCheckBox = false;
			m_bHideSelection = true;
			m_bCheckBoxesNative = false;

			m_TextFlags = (int)DrawTextFlags.DT_NOPREFIX |
						  (int)DrawTextFlags.DT_SINGLELINE | 
						  (int)DrawTextFlags.DT_VCENTER | 
						  (int)DrawTextFlags.DT_CENTER;
		}

		#endregion


		#region Public Methods

		protected internal unsafe void OnCustomDraw(ref Message m)
		{
			// A zero result asks for default drawing. It stays that way for any stage not handled
			// below and when the node lookup fails.
			m.Result = IntPtr.Zero;

            Nevron.Utility.NWin32.NMTVCUSTOMDRAW *pNMTV = (Nevron.Utility.NWin32.NMTVCUSTOMDRAW*)m.LParam.ToPointer();
			switch (pNMTV->nmcd.dwDrawStage)
			{
				case (uint)Nevron.Utility.NWin32.CustomDrawDrawStage.CDDS_PREPAINT:
					m.Result = (IntPtr)Nevron.Utility.NWin32.CustomDrawReturnFlags.CDRF_NOTIFYITEMDRAW;
					break;

				case (uint)Nevron.Utility.NWin32.CustomDrawDrawStage.CDDS_ITEMPREPAINT:
					// dwItemSpec holds the native item handle, and FromHandle maps it to the
					// managed node. A null node returns early, so the item is drawn natively.
					m_Node = TreeNode.FromHandle(m_Tree, (IntPtr)pNMTV->nmcd.dwItemSpec);
					if(m_Node == null)
						return;

					m_iNodeState = m_Tree.GetNodeState(m_Node);
					m_NodeBounds = m_Node.Bounds;
					// ContainsFocus is also true when a child window of the tree, not just the
					// tree itself, holds focus.
					m_bFocused = m_Tree.ContainsFocus;
					m_bHideSelection = m_Tree.HideSelection;
					m_bHotTracking = m_Tree.HotTracking;

					// compute state flags
					m_bNodeSelected = (m_iNodeState & (int)Nevron.Utility.NWin32.TVIS.SELECTED) == (int)Nevron.Utility.NWin32.TVIS.SELECTED ||
									  (m_iNodeState & (int)Nevron.Utility.NWin32.TVIS.DROPHILITED) == (int)Nevron.Utility.NWin32.TVIS.DROPHILITED;

					// hot flag is the same for selected and non- selected
					if(m_bHotTracking)
						m_bNodeHot = m_NodeBounds.Contains(m_Tree.PointToClient(Control.MousePosition));
					else
						m_bNodeHot = false;

					//set the colors to the tree colors
					uint color = (uint)ColorTranslator.ToWin32(m_Tree.BackColor);
					// Setting both the text and its background to the tree back color makes the
					// native text blend into the background, so only the custom text drawn at
					// postpaint stands out.
					pNMTV->clrTextBk = color;
					pNMTV->clrText = color;
					// Asking for postpaint lets Paint draw after the native item drawing, on top
					// of it.
					m.Result = (IntPtr)(Nevron.Utility.NWin32.CustomDrawReturnFlags.CDRF_NOTIFYPOSTPAINT);
					break;

				case (uint)Nevron.Utility.NWin32.CustomDrawDrawStage.CDDS_ITEMPOSTPAINT:
					Paint(ref m);
					m.Result = (IntPtr)(Nevron.Utility.NWin32.CustomDrawReturnFlags.CDRF_SKIPDEFAULT);
					break;
			}
		}

		#endregion


		#region Protected Methods

		protected internal virtual void Paint(ref Message m)
		{
			// Only the device context is read here. The node state comes from the fields cached at
			// item prepaint.
			Nevron.Utility.NWin32.NMTVCUSTOMDRAW pNMTV = (Nevron.Utility.NWin32.NMTVCUSTOMDRAW)m.GetLParam(typeof(Nevron.Utility.NWin32.NMTVCUSTOMDRAW));
            Graphics g = Graphics.FromHdc(pNMTV.nmcd.hdc);

			Rectangle r = m_NodeBounds;

			// Order matters: the fills would cover the border and the text if they ran later.
			DrawNodeBackground(g, r);
			DrawNodeBorder(g, r);

			DrawNodeText(g, r);

			// Only the Graphics wrapper is disposed; the device context belongs to the control.
			g.Dispose();
		}

		protected internal virtual void RenderCheckBoxes(Bitmap bmp)
		{
			// Every blend style except Flat uses the themed or classic system glyphs instead.
			if(m_Palette.BlendStyle != BlendStyle.Flat)
			{
				RenderCheckBoxesWindowsDefault(ref bmp);
				return;
			}

            Graphics g = Graphics.FromImage(bmp);

			// The bitmap is treated as a strip of three glyph slots, and the first slot is left
			// untouched. For a width of 48, glyphSize is 16 and the boxes are 13 by 13 at x 16 and
			// x 32.
			int glyphSize = bmp.Width / 3;
			Rectangle r = new Rectangle(glyphSize, 0, glyphSize - 3, glyphSize - 3);

			m_Pen.Color = m_Palette.m_ColorTable.m_ControlDark.Color;
			m_Brush.Color = m_Parent.BackColor;
				
			// render an unchecked box
			g.DrawRectangle(m_Pen, r);
			
			// render an checked box
			r.X += glyphSize;
			g.DrawRectangle(m_Pen, r);
			// With glyphSize 16 this shrinks the 13 by 13 box to 7 by 7 for the check mark.
			r.Inflate(-3, -3);
			NUIRenderer.DrawCheckGlyph(g, r, m_Pen.Color);

			g.Dispose();
		}

		protected internal virtual void RenderCheckBoxesWindowsDefault(ref Bitmap bmp)
		{
            Graphics g = Graphics.FromImage(bmp);

			int glyphSize = bmp.Width / 3;
			Rectangle r = new Rectangle(glyphSize, 0, glyphSize - 3, glyphSize - 3);

			if(m_Palette.IsXPThemeEnabled)
			{
				//render Unchecked box
				int iPartID = (int)VisualStylePart.BP_CHECKBOX;
				int iStateID = (int)VisualStylePart.CBS_UNCHECKEDNORMAL;

				//draw it
				NUxTheme.DrawThemeBackground(WindowClass.BUTTON, g, iPartID, iStateID, r);
				
				// render Checked box
				r.X += glyphSize;

				//draw it
				iStateID = (int)VisualStylePart.CBS_CHECKEDNORMAL;
				NUxTheme.DrawThemeBackground(WindowClass.BUTTON, g, iPartID, iStateID, r);
			}
			else
			{
				//render Unchecked box
				r.Y += 1;

				//draw it
				ControlPaint.DrawCheckBox(g, r, ButtonState.Normal);
				
				// render Checked box
				r.X += glyphSize;

				//draw it
				ControlPaint.DrawCheckBox(g, r, ButtonState.Checked);
			}

			g.Dispose();
		}

		#endregion

		#region Base Methods Overrides

        protected virtual void DrawNodeBackground(Graphics g, Rectangle r)
        {
			// A selected node that has lost focus while HideSelection is on gets no fill, so the
			// native background shows through.
			if(m_bNodeSelected)
			{
				if(m_bFocused)
					FillHover(g, r, 90);
				else if(m_bHideSelection == false)
				{
					// fill with the control color
					m_Brush.Color = m_Palette.m_ColorTable.m_Control.Color;
					g.FillRectangle(m_Brush, r);
					return;
				}
			}
			else if(m_bNodeHot)
			{
				FillHover(g, r, 90);
				return;
			}
			else
			{
				//draw back color
				Color color = m_Node.BackColor;
				// An empty node BackColor means no fill, leaving the tree background as it is.
				if(color.IsEmpty)
					return;

				m_Brush.Color = color;
				g.FillRectangle(m_Brush, r);
			}
        }

		protected virtual void DrawNodeBorder(Graphics g, Rectangle r)
		{
			//draw selection border
			if(m_bNodeSelected && m_bFocused)
			{
				//draw the lighter border
				m_Pen.Color = m_Palette.m_ColorTable.SelectionBorder.Color;
				// DrawRectangle covers width plus one pixels, so shrinking by one keeps the border
				// inside the bounds.
				r.Width -= 1;
				r.Height -= 1;

				g.DrawRectangle(m_Pen, r);

				// This test is true for every style other than Flat, so only Flat gets the inner
				// white border.
				if((m_Palette.BlendStyle == BlendStyle.Web) || (m_Palette.BlendStyle != BlendStyle.Flat))
					return;

				//draw second border
				r.Inflate(-1, -1);
				m_Pen.Color = System.Drawing.Color.White;

				g.DrawRectangle(m_Pen, r);
			}
		}

        protected virtual void DrawNodeText(Graphics g, Rectangle r)
        {
			// get the font
			Font font = m_Node.NodeFont;
			// A node without its own font uses the tree font.
			Font f = font == null ? m_Tree.Font : font;

			// get hte text
			string strText = m_Node.Text;

			if(m_bNodeSelected == false)
			{
				// get fore color
				Color foreColor = m_Node.ForeColor;
				if(foreColor.IsEmpty)
					foreColor = m_Tree.ForeColor;

				// draw the text
                NTextRenderer.DrawText(g, f, r, strText, foreColor, m_TextFlags);
			}
			else
			{
                // A selected node ignores its own ForeColor. When the tree is not focused, the
                // text uses the tree fore color.
                Color textColor = m_bFocused ? m_Palette.m_ColorTable.SelectionText.Color : m_Tree.ForeColor;
                NTextRenderer.DrawText(g, f, r, strText, textColor, m_TextFlags);
			}
        }
		#endregion

		#region Fields
		internal bool m_bVisualStyleCheckBox;
		internal bool m_bCheckBoxesNative;
		/// <summary>
		/// These per-item flags are overwritten at every item prepaint.
		/// </summary>
		internal bool m_bFocused;
		internal bool m_bNodeSelected;
		internal bool m_bNodeHot;
		internal bool m_bHideSelection;
		internal bool m_bHotTracking;

		protected internal Rectangle m_NodeBounds;
		protected internal int m_iNodeState;
		protected internal int m_TextFlags;
		protected internal NTreeView m_Tree;
		protected internal TreeNode m_Node;
		#endregion
    }
}
