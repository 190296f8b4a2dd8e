using System;
using System.Drawing;
using System.Windows.Forms;

using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A child window of an NMdiClientArea that hosts one NUIDocument. It is a non-top-level form
	/// inside the client area; maximize, minimize and restore are done on its bounds and kept in its
	/// WindowState.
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
			WindowState = m_State;
			Dock = DockStyle.Fill;
			BringToFront();
			SetMdiMenu(m_Document);
		}

		internal void OnMinimized()
		{
			if (m_State == FormWindowState.Normal)
				m_RestoreBounds = Bounds;
			else if (m_State == FormWindowState.Maximized)
				SetMdiMenu(null);
			Dock = DockStyle.None;
			m_State = FormWindowState.Minimized;
			WindowState = m_State;
			int height = SystemInformation.CaptionHeight + 2 * SystemInformation.FrameBorderSize.Height;
			int top = Parent != null ? Parent.ClientSize.Height - height : Top;
			Bounds = new Rectangle(0, top, SystemInformation.MinimizedWindowSize.Width, height);
		}

		internal void OnRestored()
		{
			if (m_State == FormWindowState.Normal)
				return;
			if (m_State == FormWindowState.Maximized)
				SetMdiMenu(null);
			// Undocked first, so that the bounds WinForms gives the new WindowState are not laid
			// out again by the dock (which left a restored child as large as the client area).
			Dock = DockStyle.None;
			m_State = FormWindowState.Normal;
			WindowState = m_State;
			Bounds = m_RestoreBounds;
		}

		/// <summary>
		/// Hands the document of a maximized child to the client area's MDI menu target (its
		/// system commands and caption), or null to give the target its own menu back.
		/// </summary>
		void SetMdiMenu(NUIDocument doc)
		{
			if (m_MdiClient == null)
				return;
			m_MdiClient.UpdateMenuTarget();
			if (m_MdiClient.m_MenuTarget != null)
				m_MdiClient.m_MenuTarget.SetMenu(doc);
		}

		/// <summary>
		/// The caption buttons WinForms draws on this non-top-level form (and the MDI client) set
		/// WindowState, which then moves the form to the bounds of that state: the child takes such a
		/// change as its own maximize, minimize or restore.
		/// </summary>
		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			if (WindowState == m_State)
				base.SetBoundsCore(x, y, width, height, specified);
			else if (WindowState == FormWindowState.Maximized)
				OnMaximized();
			else if (WindowState == FormWindowState.Minimized)
				OnMinimized();
			else
				OnRestored();
		}

		/// <summary>
		/// A maximized child has no frame or caption of its own when the client area's menu target
		/// takes its caption and buttons, as in Windows' MDI; with no menu target it keeps its own.
		/// </summary>
		protected override void WndProc(ref Message m)
		{
			if (m.Msg == WM_NCCALCSIZE && m_State == FormWindowState.Maximized
				&& m_MdiClient != null && m_MdiClient.m_MenuTarget != null)
				return;
			base.WndProc(ref m);
		}

		internal void Restore()
		{
			OnRestored();
		}

		internal void OnClosed()
		{
			Leave();
			Close();
		}

		/// <summary>The caption's own close button closes the form without OnClosed.</summary>
		protected override void OnFormClosed(FormClosedEventArgs e)
		{
			Leave();
			base.OnFormClosed(e);
		}

		/// <summary>Leaves the client area's children once, sending it WM_MDIDESTROY as a closed MDI
		/// child does (it removes the document and, for a maximized child, maximizes the child that
		/// becomes active and hands its document to the menu target), and gives the document back.</summary>
		void Leave()
		{
			if (m_MdiClient != null && m_MdiClient.m_arrChildren.Contains(this))
			{
				m_MdiClient.m_arrChildren.Remove(this);
				NUser32.SendMessage(m_MdiClient.Handle, NWin32.WM_MDIDESTROY, Handle, IntPtr.Zero);
			}
			Detach();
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

		const int WM_NCCALCSIZE = 0x0083;
		internal NMdiClientArea m_MdiClient;
		internal NUIDocument m_Document;
		internal FormWindowState m_State;
		internal Rectangle m_RestoreBounds;
	}
}
