/*
 * Holds the layout data for one group of commands in a quick-show container: its commands, its
 * measured size and its computed location. Arrange measures the group with GetSize, places it with
 * GetLocation, then positions each command along the parent's command layout. GetLocation adds up
 * the stored sizes of the groups listed before this one, so those groups must be measured first.
 * Reset sets m_Layout to null, so every method that reads m_Layout needs a layout assigned again
 * afterward.
 */
using System;
using System.Drawing;
using System.Collections;
using System.Xml.XPath;

using Nevron.Dom;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A class that defines all data for a group command.
	/// </summary>
	internal class NGroupCommandData
	{
		#region Fields

		[NonSerialized]
		internal Size m_Size;
		[NonSerialized]
		internal Point m_Location;
		[NonSerialized]
		internal ArrayList m_Commands;
		[NonSerialized]
		internal NQuickShowCommandContainer m_Layout;

		#endregion

		#region Constructors And Initializers

		/// <summary>
		/// Creates a NGroupCommandData instance.
		/// </summary>
		public NGroupCommandData(NQuickShowCommandContainer layout)
		{
			m_Size = Size.Empty;
			m_Commands = new ArrayList();
			m_Layout = layout;
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Resets all layout info.
		/// </summary>
		internal void Reset()
		{
			m_Size = Size.Empty;
			m_Commands.Clear();

			m_Layout = null;
		}

		/// <summary>
		/// Gets the group size.
		/// </summary>
		internal void GetSize()
		{
			int width  = 0;
			int height = 0;
			// Along the layout direction the command extents add up, plus 6 pixels before each
			// command that begins a group, unless it is the first. Across that direction the group
			// takes the largest command extent plus 1. Example: horizontal layout, widths 20 and
			// 30 with the second beginning a group, heights 16 and 18, gives a size of 56 by 19.
			for (int i = 0, count = m_Commands.Count; i < count ; i++)
			{
				NCommand command = m_Commands[i] as NCommand;
				Rectangle commandBounds = command.m_State.m_Bounds;
				// For any other layout value neither case matches, so the size stays 0 by 0.
				switch(m_Layout.m_Parent.m_CommandLayout)
				{
					case CommandLayout.HorizontalWrapping:
						width  += commandBounds.Width;
						if (command.m_Properties.m_BeginGroup && i > 0)
							width  += 6;
						height  = Math.Max(commandBounds.Height + 1, height);
						break;
					case CommandLayout.VerticalWrapping:
						height += commandBounds.Height;
						if (command.m_Properties.m_BeginGroup && i > 0)
							height  += 6;
						width   = Math.Max(commandBounds.Width + 1, width);
						break;
				}
			}
			m_Size = new Size(width, height);
		}

		/// <summary>
		/// Gets the group Location.
		/// </summary>
		internal void GetLocation()
		{
			// Starts 2 pixels in from the parent's edge and moves below the gripper if there is
			// one; the caption offset is applied along x or y depending on the layout.
			int y = 2;
			int x = 2;

			if (m_Layout.m_Parent.m_HasGripper)
				y += m_Layout.m_Parent.m_GripperSize;

			switch(m_Layout.m_Parent.m_CommandLayout)
			{
				case CommandLayout.HorizontalWrapping:
					if (m_Layout.m_Parent.m_HasCaption)
						x += m_Layout.m_Parent.m_CaptionSize;
					break;
				case CommandLayout.VerticalWrapping:
					if (m_Layout.m_Parent.m_HasCaption)
						y += m_Layout.m_Parent.m_CaptionSize;
					break;
			}

			int groupCount = m_Layout.m_CommandGroups.List.Count;
			// Groups stack across the layout direction: horizontal groups go one below another and
			// vertical groups side by side. The loop adds each earlier group's size until it
			// reaches this group in the list.
			for (int i = 0; i < groupCount; i++)
			{
				NGroupCommandData group = (NGroupCommandData) m_Layout.m_CommandGroups.List[i];
				if (group == this)
					break;
				else
				{
					switch(m_Layout.m_Parent.m_CommandLayout)
					{
						case CommandLayout.HorizontalWrapping:
							y += group.m_Size.Height;
							break;
						case CommandLayout.VerticalWrapping:
							x += group.m_Size.Width;
							break;
					}
				}
			}

			m_Location = new Point(x, y);
		}

		/// <summary>
		/// Positions all commands inside the group.
		/// </summary>
		internal void Arrange()
		{
			GetSize();
			GetLocation();

			switch(m_Layout.m_Parent.m_CommandLayout)
			{
				case CommandLayout.HorizontalWrapping:
					ArrangeHorizontally();
					break;
				case CommandLayout.VerticalWrapping:
					ArrangeVertically();
					break;
			}
		}

		/// <summary>
		/// Positions all commands inside the group horizontally.
		/// </summary>
		internal void ArrangeHorizontally()
		{
			int x = m_Location.X;
			int y = m_Location.Y;

			for (int i = 0; i < m_Commands.Count; i++)
			{
				NCommand command = m_Commands[i] as NCommand;
				Rectangle commandBounds = command.m_State.m_Bounds;

				// leave space for the group separator
				if (command.m_Properties.m_BeginGroup && i > 0)
					x += 6;

				// Centers the command across the group using integer division; a group height of
				// 19 and a command height of 16 give an offset of 1.
				y = m_Location.Y + (m_Size.Height - commandBounds.Height) / 2;

				Point location = new Point(x, y);
				command.SetLocation(location);

				x += commandBounds.Width;
			}
		}
		/// <summary>
		/// Positions all commands inside the group vertically.
		/// </summary>
		internal void ArrangeVertically()
		{
			int x = m_Location.X;
			int y = m_Location.Y;

			for (int i = 0; i < m_Commands.Count; i++)
			{
				NCommand command = m_Commands[i] as NCommand;
				Rectangle commandBounds = command.m_State.m_Bounds;

				// leave space for the group separator
				if (command.m_Properties.m_BeginGroup && i > 0)
					y += 6;

				x = m_Location.X + (m_Size.Width - commandBounds.Width) / 2;

				Point location = new Point(x, y);
				command.SetLocation(location);

				y += commandBounds.Height;
			}
		}

		/// <summary>
		/// Updates the commands' bounds.
		/// </summary>
		internal void UpdateBounds()
		{
			// Refreshes only the group's size and location; unlike Arrange, it does not move the
			// commands.
			GetSize();
			GetLocation();
		}

		#endregion
	}
}
