using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The button area at the far end of a tab strip: scroll back and forward, the list of tabs
	/// and close. Each button calls the strip's handler; the area shows only the buttons turned on.
	/// </summary>
	[System.ComponentModel.ToolboxItem(false)]
	internal class NTabStripButtons : Control
	{
		internal NTabStripButtons(NTabStrip owner)
		{
			m_Owner = owner;
			m_ButtonSize = new Size(15, 15);

			SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			SetStyle(ControlStyles.Selectable, false);
			BackColor = Color.Transparent;

			leftButton = CreateButton(TabArrowbuttonType.LeftScroll);
			rightButton = CreateButton(TabArrowbuttonType.RightScroll);
			dropDownButton = CreateButton(TabArrowbuttonType.DropDown);
			closeButton = CreateButton(TabArrowbuttonType.Close);

			Visible = false;
			Parent = owner;
		}

		internal NTabArrowButton CreateButton(TabArrowbuttonType type)
		{
			NTabArrowButton button = new NTabArrowButton(type);
			button.Size = m_ButtonSize;
			button.Visible = false;
			button.Parent = this;
			button.Click += new EventHandler(OnButtonClick);
			return button;
		}

		#region Turning buttons on and off

		internal void HasScrollArrows(bool value)
		{
			m_bScrollArrows = value;
			ValidateRange();
		}
		internal void HasDropDown(bool value)
		{
			m_bHasDropDown = value;
			ValidateRange();
		}
		internal void HasClose(bool value)
		{
			hasClose = value;
			ValidateRange();
		}

		#endregion

		#region Layout and state

		/// <summary>
		/// Shows the buttons that are turned on, lays them out one after the other and places the
		/// area at the strip's far end (right for top and bottom tabs, bottom for left and right).
		/// </summary>
		internal void ValidateRange()
		{
			leftButton.Visible = m_bScrollArrows;
			rightButton.Visible = m_bScrollArrows;
			dropDownButton.Visible = m_bHasDropDown;
			closeButton.Visible = hasClose;

			bool horizontal = m_Owner.m_TabAlign == TabAlign.Top || m_Owner.m_TabAlign == TabAlign.Bottom;
			int count = 0;
			foreach (NTabArrowButton button in new NTabArrowButton[] { leftButton, rightButton, dropDownButton, closeButton })
			{
				if (!button.Visible)
					continue;
				button.Location = horizontal ? new Point(count * m_ButtonSize.Width, 0) : new Point(0, count * m_ButtonSize.Height);
				count++;
			}

			if (count == 0)
			{
				Visible = false;
				return;
			}

			Size size = horizontal ? new Size(count * m_ButtonSize.Width, m_ButtonSize.Height) : new Size(m_ButtonSize.Width, count * m_ButtonSize.Height);
			Rectangle client = m_Owner.ClientRectangle;
			Bounds = horizontal
				? new Rectangle(client.Right - size.Width - 2, Math.Max(0, (client.Height - size.Height) / 2), size.Width, size.Height)
				: new Rectangle(Math.Max(0, (client.Width - size.Width) / 2), client.Bottom - size.Height - 2, size.Width, size.Height);
			Visible = true;
			UpdateState();
		}
		/// <summary>
		/// Scrolling back is possible once the tabs were scrolled; scrolling forward while the last
		/// tab still reaches under the buttons.
		/// </summary>
		internal void UpdateState()
		{
			NTabCollection tabs = m_Owner.m_Tabs;
			leftButton.Enabled = m_Owner.m_iFirstTabStart < 0;

			bool more = false;
			if (tabs != null && tabs.Count > 0)
			{
				Rectangle last = tabs[tabs.Count - 1].m_Bounds;
				bool horizontal = m_Owner.m_TabAlign == TabAlign.Top || m_Owner.m_TabAlign == TabAlign.Bottom;
				more = horizontal ? last.Right > Left - 2 : last.Bottom > Top - 2;
			}
			rightButton.Enabled = more;
			dropDownButton.Enabled = tabs != null && tabs.Count > 0;
			closeButton.Enabled = tabs != null && tabs.Count > 0;
		}

		#endregion

		internal void OnButtonClick(object sender, EventArgs e)
		{
			if (sender == leftButton)
				m_Owner.OnButtonScrollLeftClicked();
			else if (sender == rightButton)
				m_Owner.OnButtonScrollRightClicked();
			else if (sender == dropDownButton)
				m_Owner.OnButtonDropDownClicked();
			else if (sender == closeButton)
				m_Owner.OnButtonCloseClicked(EventArgs.Empty);
		}

		internal NTabStrip m_Owner;
		internal Size m_ButtonSize;
		internal NTabArrowButton leftButton;
		internal NTabArrowButton rightButton;
		internal NTabArrowButton dropDownButton;
		internal NTabArrowButton closeButton;

		internal bool m_bScrollArrows;
		internal bool m_bHasDropDown;
		internal bool hasClose;
	}
}
