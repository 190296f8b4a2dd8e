using System;
using System.Drawing;
using System.Windows.Forms;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A child window of an NMdiClientArea that hosts one NUIDocument. It is a non-top-level form
	/// inside the client area; maximize, minimize and restore are done on its bounds.
	/// </summary>
	public class NMdiChild : Form, INUIDocumentHost, INTimerCallBack
	{
		public NMdiChild()
		{
			TopLevel = false;
			m_State = FormWindowState.Normal;
		}

		#region INUIDocumentHost

		public void Attach(NUIDocument doc)
		{
			m_Document = doc;
			doc.m_Host = this;
			Text = doc.m_sText;
			if (doc.m_Client != null)
			{
				doc.m_Client.Dock = DockStyle.Fill;
				Controls.Add(doc.m_Client);
			}
		}

		public void Detach()
		{
			if (m_Document == null)
				return;
			if (m_Document.m_Client != null)
				Controls.Remove(m_Document.m_Client);
			m_Document.m_Host = null;
			m_Document = null;
		}

		public void Destroy()
		{
			OnClosed();
		}

		public bool IsActive
		{
			get { return m_MdiClient != null && m_MdiClient.ActiveChild == this; }
		}

		public NUIDocument Document
		{
			get { return m_Document; }
		}

		public void OnDocumentChanged(string propName)
		{
			if (propName == "Text" && m_Document != null)
				Text = m_Document.m_sText;
		}

		#endregion

		#region Window state

		internal void Show(bool activate)
		{
			if (Parent == null && m_MdiClient != null)
				m_MdiClient.Controls.Add(this);
			Show();
			if (!activate)
				return;
			BringToFront();
			Activate();
		}

		internal void OnMaximized()
		{
			if (m_State == FormWindowState.Normal)
				m_RestoreBounds = Bounds;
			m_State = FormWindowState.Maximized;
			Dock = DockStyle.Fill;
			BringToFront();
		}

		internal void OnMinimized()
		{
			if (m_State == FormWindowState.Normal)
				m_RestoreBounds = Bounds;
			m_State = FormWindowState.Minimized;
			Dock = DockStyle.None;
			int height = SystemInformation.CaptionHeight + 2 * SystemInformation.FrameBorderSize.Height;
			int top = Parent != null ? Parent.ClientSize.Height - height : Top;
			Bounds = new Rectangle(0, top, SystemInformation.MinimizedWindowSize.Width, height);
		}

		internal void OnRestored()
		{
			if (m_State == FormWindowState.Normal)
				return;
			m_State = FormWindowState.Normal;
			Dock = DockStyle.None;
			Bounds = m_RestoreBounds;
		}

		internal void Restore()
		{
			OnRestored();
		}

		internal void OnClosed()
		{
			if (m_MdiClient != null)
				m_MdiClient.m_arrChildren.Remove(this);
			NUIDocument doc = m_Document;
			if (doc != null && doc.m_DocumentManager != null)
				doc.m_DocumentManager.RemoveDocument(doc);
			Detach();
			Close();
		}

		internal void DrawBorder()
		{
			Invalidate();
		}

		void INTimerCallBack.OnTimerTick(object sender, EventArgs e)
		{
			DrawBorder();
		}

		#endregion

		internal NMdiClientArea m_MdiClient;
		internal NUIDocument m_Document;
		internal FormWindowState m_State;
		internal Rectangle m_RestoreBounds;
	}
}
