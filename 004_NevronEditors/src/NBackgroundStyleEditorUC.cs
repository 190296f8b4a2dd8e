using System;
using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;
using Nevron.Dom;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Nevron.UI;

namespace Nevron.Editors
{
	#region NBackgroundStyleEditorUC
	/// <summary>
	/// Editor object for NBackgroundStyle class.
	/// </summary>
	public class NBackgroundStyleEditorUC : NCompositeStyleEditorUC
	{
		#region Constructors

		/// <summary>
		/// Constructor.
		/// </summary>
		public NBackgroundStyleEditorUC()
		{
			InitializeComponent();
		}

		#endregion

		#region Properties

		/// <summary>Gets/Sets the Style that is being edited.</summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
			get
			{
				// Each read builds a new style from the current control values.
				NBackgroundStyle background = new NBackgroundStyle();
				this.ComposeStyle(background);
				return background;
			}
			set
			{
				// Stops BackgroundStyleChanged from firing while DecomposeStyle fills the
				// controls, so loading a style from code is not reported as a user change.
				m_bUpdating = true;

				this.DecomposeStyle(value);

				m_bUpdating = false;
			}
		}

		#endregion

		#region Cleaning up

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}

			base.Dispose( disposing );
		}

		#endregion

		#region Event Handlers
		private void OnBackgroundStyleChanged(object sender, System.EventArgs e)
		{
			// Changes are dropped while the Style setter runs, or when there are no listeners.
			if(!m_bUpdating && BackgroundStyleChanged != null)
			{
				// The control that raised the change is passed on as sender, not this editor.
				BackgroundStyleChanged(sender, e);
			}
		}

		/// <summary>
		/// Routed through OnBackgroundStyleChanged so the same updating check applies.
		/// </summary>
		private void OnBackgroundSupportTransparencyChanged(object sender, System.EventArgs e)
		{
			this.OnBackgroundStyleChanged(sender, e);
		}
		private void OnBackgroundModeChanged(object sender, System.EventArgs e)
		{
			this.OnBackgroundStyleChanged(sender, e);
		}
		#endregion

		#region BackgroundStyleChanged
		/// <summary>Event that gets fired every time the background style is changed.</summary>
		public event System.EventHandler BackgroundStyleChanged;
		#endregion

		#region  Code that is not supported when using the visual editor.

		// It will be modified by the visual editor.
		private System.ComponentModel.Container components = null;

		private void InitializeComponent()
		{
			// 
			// NBackgroundStyleEditorUC
			// 
			this.Name = "NBackgroundStyleEditorUC";
			this.Size = new System.Drawing.Size(296, 408);

		}
		#endregion
	}
	#endregion
}
