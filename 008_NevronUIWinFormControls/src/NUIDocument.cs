using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A document shown in an MDI child: its text, the control it shows, the window that hosts it
	/// and the manager it belongs to.
	/// </summary>
	public class NUIDocument
	{
		public NUIDocument(string text, Control client)
		{
			m_sText = text;
			m_Client = client;
		}

		public string Text
		{
			get { return m_sText; }
			set
			{
				m_sText = value;
				if (m_Host != null)
					m_Host.OnDocumentChanged("Text");
			}
		}

		public Control Client
		{
			get { return m_Client; }
		}

		public INUIDocumentHost Host
		{
			get { return m_Host; }
		}

		internal string m_sText;
		internal Control m_Client;
		internal INUIDocumentHost m_Host;
		internal INDocumentManager m_DocumentManager;
	}
}
