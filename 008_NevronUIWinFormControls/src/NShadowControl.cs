using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The drop shadow of a menu: a dark, half transparent window a few pixels right of and below
	/// the menu, kept behind it.
	/// </summary>
	[ToolboxItem(false)]
	internal class NShadowControl : Form
	{
		internal NShadowControl(Control owner)
		{
			m_Owner = owner;
			FormBorderStyle = FormBorderStyle.None;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.Manual;
			BackColor = Color.Black;
			Opacity = 0.25;
		}

		protected override bool ShowWithoutActivation
		{
			get { return true; }
		}

		internal void ShowWindow()
		{
			Rectangle r = m_Owner.RectangleToScreen(m_Owner.ClientRectangle);
			Bounds = new Rectangle(r.X + c_Offset, r.Y + c_Offset, r.Width, r.Height);
			Show();
			m_Owner.BringToFront();
		}

		private const int c_Offset = 4;

		internal Control m_Owner;
	}
}
