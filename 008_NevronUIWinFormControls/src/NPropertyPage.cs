using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Base of the editor pages that PropertyPageForm shows: a page loads the edited object into its
	/// controls (LoadContent), can restore the defaults, and may offer Save and Load buttons.
	/// </summary>
	[ToolboxItem(false)]
	public class NPropertyPage : UserControl
	{
		public NPropertyPage()
		{
			m_sDescription = string.Empty;
		}

		#region Overridables

		/// <summary>
		/// Fills the page's controls from the edited object.
		/// </summary>
		protected internal virtual void LoadContent()
		{
		}

		/// <summary>
		/// Puts the edited object back to its defaults.
		/// </summary>
		public virtual void SetDefaults()
		{
		}

		/// <summary>
		/// The palette the form showing this page is drawn with.
		/// </summary>
		protected internal virtual NPalette GetPalette()
		{
			return NUIManager.Palette;
		}

		/// <summary>
		/// Called when the form showing the page is closed with OK.
		/// </summary>
		protected internal virtual void OnEditCommited()
		{
		}

		/// <summary>
		/// Whether the form shows a Save button for this page.
		/// </summary>
		protected internal virtual bool ShowSaveButton()
		{
			return false;
		}

		/// <summary>
		/// Whether the form shows a Load button for this page.
		/// </summary>
		protected internal virtual bool ShowLoadButton()
		{
			return false;
		}

		/// <summary>
		/// Called by the form's Save button.
		/// </summary>
		protected internal virtual void OnSaveButton()
		{
		}

		/// <summary>
		/// Called by the form's Load button.
		/// </summary>
		protected internal virtual void LoadFromFile()
		{
		}

		#endregion

		#region Overrides

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);

			if (!DesignMode)
				LoadContent();
		}

		#endregion

		#region Fields

		/// <summary>
		/// The text the form showing the page puts in its caption.
		/// </summary>
		internal string m_sDescription;

		#endregion
	}
}
