using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The form the controls' dialogs derive from: it carries its own palette (a copy that
	/// NUIManager.ApplyPalette or the dialog fills), takes its colours from it, and gives its
	/// subclasses the layout and apply steps they override.
	/// </summary>
	public class NForm : Form, INPaletteProvider
	{
		public NForm()
		{
			m_Palette = new NUIPalette();
			m_bSizable = true;
			m_bShowCaptionImage = true;

			CreatePaletteData();
		}

		#region INPaletteProvider

		[Category("Nevron.PaletteProvider")]
		[Description("Gets or sets the palette the form is drawn with.")]
		public NPalette Palette
		{
			get { return m_Palette; }
			set
			{
				if (value == null)
					throw new ArgumentException("You may not assign null as Palette.");

				value.m_PaletteInheritance = m_Palette.m_PaletteInheritance;
				m_Palette = value;
				SetBackColor();
				Invalidate(true);
			}
		}

		[Category("Nevron.PaletteProvider")]
		[DefaultValue(PaletteInheritance.All)]
		public PaletteInheritance PaletteInheritance
		{
			get { return m_Palette.m_PaletteInheritance; }
			set { m_Palette.m_PaletteInheritance = value; }
		}

		public virtual void ApplyPalette(NPalette palette)
		{
			if (palette != null)
				m_Palette.Copy(palette);

			SetBackColor();
			Invalidate(true);
		}

		#endregion

		#region Frame options

		/// <summary>
		/// Gets or sets whether the user can resize the form.
		/// </summary>
		[DefaultValue(true)]
		public bool Sizable
		{
			get { return m_bSizable; }
			set
			{
				m_bSizable = value;
				FormBorderStyle = value ? FormBorderStyle.Sizable : FormBorderStyle.FixedSingle;
			}
		}

		/// <summary>
		/// Gets or sets whether the caption shows the form's icon.
		/// </summary>
		[DefaultValue(true)]
		public bool ShowCaptionImage
		{
			get { return m_bShowCaptionImage; }
			set
			{
				m_bShowCaptionImage = value;
				ShowIcon = value;
			}
		}

		#endregion

		#region Overridables

		/// <summary>
		/// Creates the form's palette data; called once from the constructor.
		/// </summary>
		internal virtual void CreatePaletteData()
		{
		}

		/// <summary>
		/// Takes the form's colours from its palette.
		/// </summary>
		internal virtual void SetBackColor()
		{
			BackColor = m_Palette.Control;
			ForeColor = m_Palette.ControlText;
		}

		/// <summary>
		/// Lays the form out before it first shows.
		/// </summary>
		internal virtual void InitializeLayout()
		{
			OnInitializeLayout();
		}

		internal virtual void OnInitializeLayout()
		{
		}

		/// <summary>
		/// Puts the layout back to its first state.
		/// </summary>
		internal virtual void ResetLayout()
		{
		}

		/// <summary>
		/// Applies what the user changed in the form.
		/// </summary>
		internal virtual void ApplyChanges()
		{
		}

		#endregion

		#region Overrides

		protected override void OnLoad(EventArgs e)
		{
			SetBackColor();
			InitializeLayout();

			base.OnLoad(e);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && m_Palette != null)
				m_Palette.Dispose();

			base.Dispose(disposing);
		}

		#endregion

		#region Fields

		internal NPalette m_Palette;
		internal bool m_bSizable;
		internal bool m_bShowCaptionImage;

		#endregion
	}
}
