/*
 * Shows a preview of an image frame style on a button and lets the user edit it. The button keeps
 * its own copy of the style. Assigning ImageFrameStyle stores a clone, or a new default style for
 * null, and redraws the preview from the style's fill. A click runs the type editor. Only when
 * that edit is accepted does the button replace its style, redraw the preview and raise
 * ImageFrameStyleChanged. Setting the property from code does not raise the event.
 */
namespace Nevron.Editors
{
	using System;
	using System.Drawing;
	using System.ComponentModel;
	using System.Windows.Forms;

	using Nevron.Utility;
	using Nevron.Dom;
	using Nevron.UI.WinForm.Controls;	
	using Nevron.GraphicsCore;
	

	/// <summary>
	/// NImageFrameStyleButton implements a button that provides UI for editing a NImageFrameStyle.
	/// Clicking on this button shows the NImageFrameStyle UI for editing.
	/// </summary>
	public class NImageFrameStyleButton : NBasePreviewButton
	{
		#region Fields
		protected NImageFrameStyle	m_ImageFrameStyle;
		#endregion

		#region Constructors
		public NImageFrameStyleButton()
		{
		}
		#endregion

		#region Properties
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NImageFrameStyle ImageFrameStyle
		{
			get
			{
				return m_ImageFrameStyle;
			}
			set
			{
				// Null gives a new default style, so m_ImageFrameStyle is never null after a set
				// and the preview call below can dereference it.
				if(value == null)
					m_ImageFrameStyle = new NImageFrameStyle();
				else
				{
					// Cloning means later edits made through the editor never touch the object the
					// caller passed in.
					m_ImageFrameStyle = (NImageFrameStyle)value.Clone();
					m_ImageFrameStyle.UpdateReferences(null);
				}

				// The preview is drawn at the button's configured image size, with a black outline
				// of width 1.
				this.SetImage(m_ImageFrameStyle.FillStyle.CreatePreview(new NSize(this.ButtonProperties.ImageSize), Color.Black, 1));
			}
		}
		#endregion

		#region Events
		public event System.EventHandler ImageFrameStyleChanged;
		#endregion
		
		#region Public methods
		public bool EditImageFrameStyle()
		{
			NImageFrameStyle temp;
			// When Edit returns false, the stored style and the preview stay as they were.
			if(!NImageFrameStyleTypeEditor.Edit(m_ImageFrameStyle, out temp))
				return false;

			// The edited result is stored as returned, without a further clone.
			m_ImageFrameStyle = temp;

			this.SetImage(m_ImageFrameStyle.FillStyle.CreatePreview(new NSize(this.ButtonProperties.ImageSize), Color.Black, 1));

			return true;
		}
		#endregion

		#region Event handlers
		protected override void OnClick(EventArgs e)
		{
			base.OnClick (e);

			// The event is raised only when the editor reported an accepted edit.
			if(this.EditImageFrameStyle())
				this.OnImageFrameStyleChanged();
		}
		#endregion

		#region Protected methods
		protected void OnImageFrameStyleChanged()
		{
			if(ImageFrameStyleChanged != null)
			{
				EventArgs arg = new EventArgs();
				ImageFrameStyleChanged(this, arg);
			}
		}
		#endregion
	}	
}
