/*
 * Paints the menu bar on top of the toolbar renderer, centring item text both ways and drawing no
 * border. A menu bar whose dock style is None is painted by the base toolbar renderer. A docked
 * menu bar gets its parent's background painted through it, then a caption and a gripper if the
 * bar has them.
 */
using System.Drawing;
using System.Windows.Forms;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	internal class NMenuBarRenderer : NToolbarRenderer
	{
		#region Constructor
		internal NMenuBarRenderer(NCommandParent parent) : base(parent)
		{
			// The constructor only sets horizontal centring; UpdateStringFormat also centres
			// vertically.
			m_StringFormat.Alignment = StringAlignment.Center;
		}
		#endregion

		#region Overrides
		protected internal override void UpdateStringFormat()
		{
			// Base settings are applied first so that the two alignments set after it override
			// whatever the base chose.
			base.UpdateStringFormat ();

			// update the string format alignment
			m_StringFormat.LineAlignment = StringAlignment.Center;
			m_StringFormat.Alignment = StringAlignment.Center;
		}
		#endregion
		#region Parent Rendering

		/// <summary>
		/// Draw the parent background
		/// </summary>
		/// <param name="g"></param>
		protected internal override void DrawParentBackground(System.Drawing.Graphics g)
		{
			NMenuBar menuBar = m_Parent as NMenuBar;
            
			Rectangle rect = menuBar.ClientRectangle;

            // A bar with dock style None keeps the full toolbar look from the base renderer, and
            // nothing else here is drawn for it.
            if(menuBar.m_DockStyle == DockStyle.None)
            {
                base.DrawParentBackground (g);
                return;
            }


			// A docked bar shows the parent's background through its client area rather than
			// painting its own fill.
			NUIRenderer.DrawTransparentBackground(g, menuBar.Parent, menuBar, rect);


			// draw the caption
            if(m_Parent.HasCaption)
				DrawCaption(g);

            // The gripper rectangle is computed even when no gripper is drawn.
            rect = GetGripperRect();

            #region Draw the gripper if necessary
            if(m_Parent.HasGripper)
			{
				DrawGripper(g, rect);
			}
            #endregion  
		}

		/// <summary>
		/// Draw the parent border
		/// </summary>
		/// <param name="g"></param>
		protected internal override void DrawParentBorder(System.Drawing.Graphics g)
		{
		}
		#endregion
	}
}
