/*
 * Data grid column style that edits interactivity style values through a hidden button control and
 * paints each cell as an attribute stripe. A cell value goes into the button through
 * SetControlObject and comes back through GetControlObject. Painting falls back to
 * DefaultInteractivityStyle, which is created lazily on first read. The column owns an image list
 * builder, and Dispose releases it before the base cleanup.
 */
using System;
using Nevron.Editors;
using Nevron.Utility;
using Nevron.UI;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
using System.Drawing;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NDataGridInteractivityStyleColumnStyle.
	/// </summary>
	public class NDataGridInteractivityStyleColumnStyle : NDataGridControlColumnStyle, IDisposable
	{
		#region Fields
		private NInteractivityStyle m_DefaultInteractivityStyle;
		private NStudioBase m_ImageListBuilder;
		#endregion
		#region Constructor
		public NDataGridInteractivityStyleColumnStyle()
		{
			this.m_Control = new NGridInteractivityStyleButton();
			this.m_Control.Visible = false;

			this.m_ImageListBuilder = new NStudioBase();

		}
		#endregion
		#region IDisposable
		public void Dispose()
		{
			// The null check and the reset make a second Dispose call skip the builder.
			if(this.m_ImageListBuilder != null)
			{
				this.m_ImageListBuilder.Dispose();
				this.m_ImageListBuilder = null;
			}

			base.Dispose();
		}
		#endregion
		#region NDataGridControlColumnStyle Overrides

		public override object GetControlObject()
		{
			NInteractivityStyle attribute = ((NGridInteractivityStyleButton)this.m_Control).InteractivityStyle;
			// An empty button hands the grid DBNull rather than null.
			if(attribute == null)
				return System.DBNull.Value;
			else
				return attribute;
		}

		/// <summary>
		/// The button's default field is set from the field, not the property, so it stays null if
		/// DefaultInteractivityStyle was never read. An obj that is not an NInteractivityStyle
		/// reaches the button as null.
		/// </summary>
		public override void SetControlObject(object obj)
		{
			((NGridInteractivityStyleButton)this.m_Control).m_InteractivityStyle = this.m_DefaultInteractivityStyle;
			((NGridInteractivityStyleButton)this.m_Control).InteractivityStyle = obj as NInteractivityStyle;
		}

		public override void PaintObject(object obj, Rectangle bounds, Graphics g)
		{
			// Cells with zero or negative width or height are skipped and nothing is painted for
			// them.
			if(bounds.Width <= 0 || bounds.Height <= 0)
				return;

			NInteractivityStyle attribute = obj as NInteractivityStyle;

			if(attribute == null)
				attribute = DefaultInteractivityStyle;

			NInteractivityStyleTypeEditor.PaintAttributeStripe(attribute, g, m_ImageListBuilder , bounds);
		}
		#endregion
		#region Properties

		public NInteractivityStyle DefaultInteractivityStyle
		{
			get
			{
				// Because of the lazy creation, the getter never returns null, even after the
				// setter was given null.
				if(m_DefaultInteractivityStyle == null)
				{
					m_DefaultInteractivityStyle = new NInteractivityStyle();
				}
				return this.m_DefaultInteractivityStyle;
			}
			set
			{
				this.m_DefaultInteractivityStyle = value;
			}
		}
		#endregion
	}
}
