using System;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The panels of an NStatusBar, given back as NStatusBarPanels.
	/// </summary>
	public class NStatusBarPanelCollection : StatusBar.StatusBarPanelCollection
	{
		public NStatusBarPanelCollection(NStatusBar owner)
			: base(owner)
		{
			m_Owner = owner;
		}

		public new NStatusBarPanel this[int index]
		{
			get { return (NStatusBarPanel)base[index]; }
		}

		internal NStatusBar m_Owner;
	}
}
