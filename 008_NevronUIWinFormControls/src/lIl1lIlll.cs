using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The licence warning box NUIManager.ShowLicenseWarning shows modally: the message goes into
	/// the label m_MessageLabel, and OK closes it.
	/// </summary>
	internal class lIl1lIlll : Form
	{
		internal Label m_MessageLabel;
		internal Button m_OKButton;

		public lIl1lIlll()
		{
			m_MessageLabel = new Label();
			m_OKButton = new Button();

			m_MessageLabel.Location = new Point(12, 12);
			m_MessageLabel.Size = new Size(336, 60);

			m_OKButton.Text = "OK";
			m_OKButton.DialogResult = DialogResult.OK;
			m_OKButton.Location = new Point(273, 80);

			Text = "License Warning";
			ClientSize = new Size(360, 115);
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterScreen;
			AcceptButton = m_OKButton;
			Controls.Add(m_MessageLabel);
			Controls.Add(m_OKButton);
		}
	}
}
