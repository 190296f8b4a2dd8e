/*
 * An arrow button that shows an NInteractivityStyle as a stripe and edits it when clicked.
 * Painting and editing both use NInteractivityStyleTypeEditor. When the button's own style is
 * null, the default style is shown and edited instead. Assigning InteractivityStyle raises
 * InteractivityStyleChanged and then repaints.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NGridInteractivityStyleButton.
	/// </summary>
	public class NGridInteractivityStyleButton : NArrowButton
	{
		// Events
		private   EventHandler		m_InteractivityStyleChanged;

		// Data
		protected internal NInteractivityStyle	m_InteractivityStyle;
		/// <summary>
		/// Fallback shown and edited while m_InteractivityStyle is null. It stays null until
		/// something outside this file sets it.
		/// </summary>
		internal NInteractivityStyle     m_DefaultInteractivityStyle;

		/// <summary>
		/// Passed to PaintAttributeStripe. It is released and set to null in Dispose.
		/// </summary>
		protected NStudioBase	m_ImageListBuilder;
		//---------------------------------------------------------------------
		public NGridInteractivityStyleButton()
		{
			m_InteractivityStyle		= new NInteractivityStyle();
			m_DefaultInteractivityStyle = null;

            m_ImageListBuilder			= new NStudioBase();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		public void Dispose()
		{
			if(m_ImageListBuilder != null)
			{
				m_ImageListBuilder.Dispose();
				m_ImageListBuilder = null;
			}
			base.Dispose();
		}

		//---------------------------------------------------------------------
		internal NInteractivityStyle InteractivityStyle
		{	
			get {return m_InteractivityStyle;}
			set 
			{
				// Subscribers are notified before Refresh, so they see the new value before the
				// button repaints.
				m_InteractivityStyle = value;
				OnInteractivityStyleChanged();
				Refresh();
			}
		}

		//---------------------------------------------------------------------
		protected override void OnPaint(object sender, PaintEventArgs e)
		{
			Rectangle drawRect = GetDrawRectangle();
			NInteractivityStyle inheritedStyle = (m_InteractivityStyle != null ? m_InteractivityStyle : m_DefaultInteractivityStyle);
			
			if(inheritedStyle != null)
			{
				// The stripe is painted first, so the base class divider and optional bound
				// rectangle end up on top of it.
				NInteractivityStyleTypeEditor.PaintAttributeStripe(inheritedStyle, e.Graphics,
					m_ImageListBuilder, drawRect);
			}

			base.OnPaint (sender, e);
		}
		/// <summary>
		/// With no own style, the default is edited and the edit call is told so through
		/// pressDefaultEditButton. The result becomes this button's own style only when Edit
		/// returns true.
		/// </summary>
		protected override void OnClick(object sender, EventArgs e)
		{
			
			bool pressDefaultEditButton;
			NInteractivityStyle tempAttribute;
			if (m_InteractivityStyle == null)
			{
				tempAttribute = m_DefaultInteractivityStyle;
				pressDefaultEditButton = true;
			}
			else
			{
				tempAttribute = m_InteractivityStyle;
				pressDefaultEditButton = false;
			}

			NInteractivityStyle editedStyle;
			if (NInteractivityStyleTypeEditor.Edit(tempAttribute, pressDefaultEditButton, out editedStyle))
			{
				this.InteractivityStyle = editedStyle;
			}
		}
		//---------------------------------------------------------------------
		protected void OnInteractivityStyleChanged()
		{
			// Handlers receive null rather than EventArgs.Empty.
			if(m_InteractivityStyleChanged != null)
				m_InteractivityStyleChanged(this, null);
		}
		internal event EventHandler InteractivityStyleChanged
		{
			add    { m_InteractivityStyleChanged += value; }
			remove { m_InteractivityStyleChanged -= value; }
		}
	}
}
