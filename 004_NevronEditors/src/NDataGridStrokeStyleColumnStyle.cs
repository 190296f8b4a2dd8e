/*
 * Shows stroke styles in a data grid column. Each cell is painted as a horizontal line preview.
 * Editing goes through a hidden stroke style button set to use the editor, whose LineChanged event
 * feeds back into the column. Values go from the grid into the button through SetControlObject and
 * come back through GetControlObject. Null stands for no value: it becomes DBNull on the way out,
 * and the default stroke style when painting.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;
using System.Windows.Forms;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NColumnStyleStrokeStyle.
	/// </summary>
	[ToolboxItem(false)]
	public class NDataGridStrokeStyleColumnStyle : NDataGridControlColumnStyle
	{
		private NStrokeStyle m_DefaultStrokeStyle;		// default stroke style
		#region Consturctors

		/// <summary>
		/// Constructor
		/// </summary>
		public NDataGridStrokeStyleColumnStyle() : base()
		{
			// create the line control
			m_Control = new NGridStrokeStyleButton();
			
			m_Control.Visible = false;

			((NGridStrokeStyleButton)m_Control).m_nEditingMethod = NStrokeEditingMethod.Editor;
			
			((NGridStrokeStyleButton)m_Control).LineChanged += new EventHandler(this.OnEditedObjectChanged);
		}

		#endregion
	
		#region Public Methods

		/// <summary>
		/// Overriden. Gets the object edited by the grid control
		/// </summary>
		public override object GetControlObject()
		{
			// A null style is returned as DBNull.Value, so the grid stores an empty cell rather
			// than null.
			NStrokeStyle strokeStyle = ((NGridStrokeStyleButton)m_Control).StrokeStyle;
			
			if (strokeStyle == null)
			{
				return DBNull.Value;
			}
			else 
			{
				return strokeStyle;
			}
		}

		/// <summary>
		/// Overriden. Sets the grid control
		/// </summary>
		public override void SetControlObject(object obj)
		{
			((NGridStrokeStyleButton)m_Control).m_DefaultStrokeStyle = this.m_DefaultStrokeStyle;
			((NGridStrokeStyleButton)m_Control).StrokeStyle = obj as NStrokeStyle;
		}

		/// <summary>
		/// Overriden. Paints the column 
		/// </summary>
		public override void PaintObject(object obj, Rectangle bounds, Graphics g)
		{
			// The line is drawn from Left+1 to Right-1, so anything narrower than 2 pixels leaves
			// no room for it.
			if(bounds.Width < 2)
			{
				return;
			}

			NStrokeStyle strokeStyle = obj as NStrokeStyle;
			
			// Empty or non-stroke cell values are painted with the default style, which is never
			// null.
			if (strokeStyle == null)
			{
				strokeStyle = this.DefaultStrokeStyle;
			}
			
			g.FillRectangle(Brushes.White, bounds);

			NLineDrawer lineDrawer = new NLineDrawer();

			lineDrawer.m_cLineColor = strokeStyle.Color;
			lineDrawer.m_nLineFactor = strokeStyle.Factor;
			lineDrawer.m_nLinePattern = (int)strokeStyle.Pattern;
			// The width is truncated to whole pixels, e.g. 1.7 draws as 1.
			lineDrawer.m_nLineWidth = (int)strokeStyle.Width.Value;

			// The line sits at the vertical middle, using integer division. For bounds
			// (10,20,50,15) it runs from (11,27) to (59,27).
			lineDrawer.DrawLine(g, new Point(bounds.Left + 1, bounds.Top + bounds.Height / 2)
				, new Point(bounds.Right - 1, bounds.Top + bounds.Height / 2));
		}

		#endregion	

		#region Public Members
		public NStrokeStyle DefaultStrokeStyle
		{
			get
			{
				// Created on first read, so painting can always fall back to a default style.
				if (m_DefaultStrokeStyle == null)
				{
					m_DefaultStrokeStyle = new NStrokeStyle();
				}
				return m_DefaultStrokeStyle;
			}
			set
			{
				m_DefaultStrokeStyle = value;
			}
		}

		#endregion 
	}
}
