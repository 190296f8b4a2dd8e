using System;
using System.Drawing;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The element an NGrouper hosts: a header item across the top of its bounds and a footer
	/// item across the bottom, each as high as it wants to be.
	/// </summary>
	internal class GrouperElement : NUIElementContainer
	{
		internal GrouperElement()
		{
			m_HeaderItem = new NUIItem();
			m_FooterItem = new NUIItem();
			m_FooterItem.Visible = false;

			AddChild(m_HeaderItem);
			AddChild(m_FooterItem);
		}

		internal NUIItem HeaderItem
		{
			get { return m_HeaderItem; }
		}

		internal NUIItem FooterItem
		{
			get { return m_FooterItem; }
		}

		protected override void PerformLayoutCore()
		{
			Rectangle r = Bounds;

			int headerHeight = m_HeaderItem.Visible ? m_HeaderItem.PrefferedSize.Height : 0;
			int footerHeight = m_FooterItem.Visible ? m_FooterItem.PrefferedSize.Height : 0;

			m_HeaderItem.SetBounds(new Rectangle(r.X, r.Y, r.Width, headerHeight));
			m_FooterItem.SetBounds(new Rectangle(r.X, r.Bottom - footerHeight, r.Width, footerHeight));
		}

		internal NUIItem m_HeaderItem;
		internal NUIItem m_FooterItem;
	}

	/// <summary>
	/// The caption item of an NGroupBoxEx, shown in the caption panel at the top of the group box.
	/// </summary>
	internal class GroupBoxElement : NUIItem
	{
		internal GroupBoxElement()
		{
		}
	}
}
