/*
 * A preview button for a stroke style. It holds its own copy of the style and shows a preview
 * image built from it. Clicking opens the stroke style editor. Only when the edit is accepted does
 * it store the result, refresh the image and raise StrokeStyleChanged; setting the property
 * directly raises nothing.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;
using Nevron.Dom;
using Nevron.Utility;
using System.Drawing.Imaging;
using System.ComponentModel;
namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NStrokeStyleButton.
	/// </summary>
	public class NStrokeStyleButton : NBasePreviewButton
	{
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NStrokeStyleButton() : base()
		{
		}
		#endregion

		#region Public Members

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NStrokeStyle StrokeStyle
		{
			get
			{
				return m_StrokeStyle;
			}
			set
			{
				// Null is replaced by a new default style, so the getter does not return null
				// after a set.
				if (value == null)
				{
					m_StrokeStyle = new NStrokeStyle();
				}
				else
				{
					// Works on a clone with cleared references, so edits don't change the caller's
					// object.
					m_StrokeStyle = (NStrokeStyle)value.Clone();
					
					m_StrokeStyle.UpdateReferences(null);
				}

				this.SetImage(m_StrokeStyle.CreatePreview(new NSize(this.ButtonProperties.ImageSize), Color.Black, 1));
			}
		}
		/// <summary>
		/// Show the editor
		/// </summary>
		public bool EditStrokeStyle()
		{
			NStrokeStyle result;
			// On cancel the current style and image stay unchanged.
			if (NStrokeStyleTypeEditor.Edit(m_StrokeStyle, out result))
			{
				m_StrokeStyle = result;
				this.SetImage(m_StrokeStyle.CreatePreview(new NSize(this.ButtonProperties.ImageSize), Color.Black, 1));
				return true;
			}
            return false;
		}

		#endregion

		#region Public Events
		public event EventHandler StrokeStyleChanged;
		#endregion

		#region Protected Methods

		protected override void OnClick(EventArgs e)
		{
			base.OnClick (e);
			// The event is raised only after an accepted edit.
			if(EditStrokeStyle())
			{
				this.OnStrokeStyleChanged();
			}
		}

		protected void OnStrokeStyleChanged()
		{
			if (StrokeStyleChanged != null)
			{
				EventArgs e = new EventArgs();
				StrokeStyleChanged(this, e);
			}
		}

		#endregion

		#region Data fields

		protected NStrokeStyle m_StrokeStyle;
		#endregion
	}
}
