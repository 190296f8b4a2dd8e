using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Design;
using System.Drawing.Text;

using Nevron.UI;
using Nevron.UI.WinForm.Controls;
using Nevron.Dom;
using Nevron.UI.WinForm.Design;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm;

namespace Nevron.UI.WinForm.Controls
{
	#region NQuickShowCommandContainer

	/// <summary>
	/// This is a helper class for the formatting functionality.
	/// </summary>
	internal class NQuickShowCommandContainer
	{
		#region Constructor

		/// <summary>
		/// Default constructor.
		/// </summary>
		internal NQuickShowCommandContainer(NCommandParent parent)
		{
			m_Parent = parent;
			m_CommandGroups = new NQuickShowCommandGroups(this);
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Arranges the container according to their Layout.
		/// </summary>
		protected internal virtual void Arrange()
		{
			m_CommandGroups.List.Clear();

			switch (m_Parent.m_iLayout)
			{
				case CommandLayout.HorizontalSingleRow :
					ArrangeHorizontalSingleRow();
					break;
				case CommandLayout.HorizontalWrapping :
					ArrangeHorizontalWrapping(m_Parent.Width);
					break;
				case CommandLayout.VerticalMaxWidth :
					queryMaxWidth();
					ArrangeVerticalMaxWidth();
					break;
				case CommandLayout.VerticalSingleColumn :
					ArrangeVerticalSingleColumn();
					break;
				case CommandLayout.VerticalWrapping :
					ArrangeVerticalWrapping(m_Parent.Height);
					break;
				default :
					break;
			}
		}

		/// <summary>
		/// Arranges the container in a single row.
		/// </summary>
		protected internal virtual void ArrangeHorizontalSingleRow()
		{
			ArrayList arrangeable = m_Parent.m_CommandCollection.GetCommands(
				CommandMeaning.Arrangeable, true);

			int xx = 1, yy = 1;
			if (m_Parent.ShowCaption)
			{
				xx += m_Parent.CaptionThickness;
			}
			if (m_Parent.m_bExpandable)
			{
				yy += m_Parent.ExpandButtonWidth;
			}

			if (m_Parent.m_GrippyCommand != null)
				m_Parent.m_GrippyCommand.Update();

			NCommand comm;
			Rectangle r;
			int count = arrangeable.Count;
			int count2 = 0;
			for (int i = 0; i < count; i++)
			{
				comm = (NCommand)arrangeable[i];
				comm.m_State.m_bFullRow = false;

				if (!comm.m_State.Visible)
					continue;

				r = comm.m_State.Region;

				// The separator gap applies even to the first command, unlike the vertical
				// max-width layout.
				if (comm.m_Properties.m_bSeperated)
					xx += 6;

				// calc its vertical position
				yy = (m_Parent.Height - r.Height) / 2;

				// set its location
				comm.SetLocation(new Point(xx, yy));
				xx += r.Width;

				count2++;
			}
		}

		/// <summary>
		/// Arranges the container in a single column and with a width that is equal to the largest caption in the container.
		/// </summary>
		protected internal virtual void ArrangeVerticalMaxWidth()
		{
			ArrayList arrangeable = m_Parent.m_CommandCollection.GetCommands(
				CommandMeaning.Arrangeable, true);

			int xx = 2, yy = 2; // top offset

			if (m_Parent.ShowCaption)
			{
				yy += m_Parent.CaptionThickness;
			}
			if (m_Parent.m_bExpandable)
			{
				yy += m_Parent.ExpandButtonWidth;
			}

			NCommand comm;
			Rectangle r;
			int count = arrangeable.Count;
			int count2 = 0;
			for (int i = 0; i < count; i++)
			{
				comm = (NCommand)arrangeable[i];
				comm.m_State.m_bFullRow = false;

				if (!comm.m_State.Visible)
					continue;

				r = comm.m_State.Region;

				// A separator flag on the first command is ignored.
				if ((comm.m_Properties.m_bSeperated) && (count2 > 0)) // not first
					yy += 6;

				// set its location
				comm.SetLocation(new Point(xx, yy));
				yy += r.Height;

				count2++;
			}
		}

		/// <summary>
		/// Arranges the container in a single column.
		/// </summary>
		protected internal virtual void ArrangeVerticalSingleColumn()
		{
			ArrayList arrangeable = m_Parent.m_CommandCollection.GetCommands(
				CommandMeaning.Arrangeable, true);

			int xx = 1, yy = 1; // top offset

			if (m_Parent.ShowCaption)
			{
				yy += m_Parent.CaptionThickness;
			}

			if (m_Parent.m_GrippyCommand != null)
				m_Parent.m_GrippyCommand.Update();


			NCommand comm;
			Rectangle r;
			int count = arrangeable.Count;
			int count2 = 0;
			for (int i = 0; i < count; i++)
			{
				comm = (NCommand)arrangeable[i];
				comm.m_State.m_bFullRow = false;

				if (!comm.m_State.Visible)
					continue;

				r = comm.m_State.Region;

				// calc its horizontal position
				xx = (m_Parent.Width - r.Width) / 2;

				if (comm.m_Properties.m_bSeperated)
					yy += 6;

				// set its location
				comm.SetLocation(new Point(xx, yy));
				yy += r.Height;

				count2++;
			}
		}
		
		/// <summary>
		/// Arranges the container in a with a maximum width that wraps onto next row.
		/// </summary>
		/// <param name="maxWidth">Specified the maximum width allowed of the container.</param>
		protected internal virtual void ArrangeHorizontalWrapping(int maxWidth)
		{
			ArrayList commands = m_Parent.m_CommandCollection.GetCommands(
				CommandMeaning.Arrangeable, false);

			m_CommandGroups.Reset();

			if (commands.Count == 0)
				return;

			// fill the commands
			populateCommandSetsHorizontal(maxWidth, commands);

			// arrange the commands
			foreach(NGroupCommandData set in m_CommandGroups.List)
				set.Arrange();

			// from here on we again align to the left
			adjustHorizontal();
		}

		/// <summary>
		/// Arranges the container in a with a maximum height that wraps onto next column.
		/// </summary>
		/// <param name="maxHeight">Specified the maximum height allowed of the container.</param>
		protected internal virtual void ArrangeVerticalWrapping(int maxHeight)
		{
			ArrayList commands = m_Parent.m_CommandCollection.GetCommands(CommandMeaning.Arrangeable, false);

			m_CommandGroups.Reset();

			if (commands.Count == 0)
				return;

			// fill the commands
			populateCommandSetsVertical(maxHeight, commands);

			// arrange the commands
			foreach(NGroupCommandData set in m_CommandGroups.List)
				set.Arrange();

			adjustHorizontal();
		}

		#endregion

		#region Internal Methods

		/// <summary>
		/// Query the max width, and then set all the controls invisible temporarily.
		/// </summary>
		internal void queryMaxWidth()
		{
			int count = m_Parent.m_CommandCollection.Count;
			NCommand comm;
			Size size;
			// Every visible command is stretched to the parent width less a 6 px margin, but never
			// below m_iMinWidth. For example, a width of 100 and a minimum of 120 gives 120.
			int max = Math.Max(m_Parent.Width - 6, m_Parent.m_iMinWidth);

			for(int i=0; i<count; i++)
			{
				comm = m_Parent.m_CommandCollection[i];

				if (!comm.m_State.Visible)
					continue;

				size = comm.m_State.Region.Size;

				size.Width = max;
				comm.SetSize(size);
			}
		}

		/// <summary>
		/// Fill all comand sets horizontally.
		/// </summary>
		/// <param name="maxWidth"></param>
		/// <param name="commands"></param>
		internal void populateCommandSetsHorizontal(int maxWidth, ArrayList commands)
		{
			if (commands.Count == 0)
				return;

			int basePos = 1;

			if (m_Parent.ShowCaption)
			{
				basePos += m_Parent.CaptionThickness;
			}

			int pos = basePos;

			// count max size
			getMaxWidthOrHeightHorizontal(true);

			// The wrap width is never less than the widest command, so every command fits on a row
			// of its own.
			maxWidth = Math.Max(maxWidth,m_iMaxWidth);

			NCommand comm;
			Rectangle r;
			int count = commands.Count;
			int width;

			NGroupCommandData set = new NGroupCommandData(this);
			m_CommandGroups.List.Add(set);

			for (int i=0; i<count; i++)
			{
				comm = (NCommand)commands[i];

				comm.m_State.m_bFullRow = false;

				if (!comm.m_State.Visible)
					continue;

				r = comm.m_State.Region;

				// predict its end position
				width = pos + r.Width + 1;

				if (comm.m_Properties.m_bSeperated && (i != 0)) // if it needs to be seperated from its predecessor and is not the 
					// first one in the set
					width += 6;

				// A command that overflows opens a new group and is marked m_bFullRow. Its own
				// width starts the new row's position, and no separator gap is added.
				if ((width > maxWidth))
				{
					// create a new command group
					pos = basePos + r.Width;

					comm.m_State.m_bFullRow = true;

					set = new NGroupCommandData(this);
					m_CommandGroups.List.Add(set);
				}
				else
				{
					// user current command group
					pos += r.Width;

					if (comm.m_Properties.m_bSeperated && (i != 0)) // if it needs to be seperated from its predecessor and is not the 
						// first one in the set
						pos += 6;
				}

				set.m_Commands.Add(comm);
			}
		}

		/// <summary>
		/// Fill all comand sets vertically.
		/// </summary>
		/// <param name="maxHeight"></param>
		/// <param name="commands"></param>
		internal void populateCommandSetsVertical(int maxHeight, ArrayList commands)
		{
			if (commands.Count == 0)
				return;

			// The vertical wrap starts 3 px down, while the horizontal wrap starts at 1.
			int basePos = 3; // top offset

			if (m_Parent.ShowCaption)
			{
				basePos += m_Parent.CaptionThickness;
			}

			int pos = basePos;

			// count max size
			getMaxWidthOrHeightVertical(true);

			maxHeight = Math.Max(maxHeight,m_iMaxHeight);

			NCommand comm;
			Rectangle r;
			int count = commands.Count;
			int height;

			NGroupCommandData set = new NGroupCommandData(this);
			m_CommandGroups.List.Add(set);

			for (int i=0; i<count; i++)
			{
				comm = (NCommand)commands[i];

				comm.m_State.m_bFullRow = false;

				if (!comm.m_State.Visible)
					continue;

				r = comm.m_State.Region;

				// predict its end position
				height = pos + r.Height + 1;

				if (comm.m_Properties.m_bSeperated && (i != 0)) // if it needs to be seperated from its predecessor and is not the 
					// first one in the set
					height += 6;

				if ((height > maxHeight))
				{
					// create a new command group
					pos = basePos + r.Height;

					comm.m_State.m_bFullRow = true;

					set = new NGroupCommandData(this);
					m_CommandGroups.List.Add(set);
				}
				else
				{
					// user current command group
					pos += r.Height;

					if (comm.m_Properties.m_bSeperated && (i != 0)) // if it needs to be seperated from its predecessor and is not the 
						// first one in the set
						pos += 6;
				}

				set.m_Commands.Add(comm);
			}
		}

		/// <summary>
		/// Reset the command's position to initilized.
		/// </summary>
		internal void adjustHorizontal()
		{
			// After the groups arrange themselves, every arrange-supported command is moved back
			// to the origin.
			ArrayList arrangeable = m_Parent.m_CommandCollection.GetCommands(
				CommandMeaning.ArrangeSupported, false);

			foreach(NCommand comm in arrangeable)
				comm.SetLocation(Point.Empty);
		}

		/// <summary>
		/// Calculate the container's preffered size.
		/// </summary>
		/// <returns>Preferred size for the container.</returns>
		internal Size GetPrefferedSize()
		{
			// Wrapping layouts report the size of the groups built by the last Arrange, so Arrange
			// must run before this is called.
			if (IsWrapping(m_Parent.m_iLayout))
			{
				// using wrapping
				return PrefferedSizeWrapping();
			}

			ArrayList arrangeable = m_Parent.m_CommandCollection.GetCommands(
				CommandMeaning.Arrangeable, true);

			// With no arrangeable commands, every non-wrapping layout reports an empty size.
			if ( arrangeable.Count == 0 )
				return Size.Empty;

			switch (m_Parent.m_iLayout)
			{
				case CommandLayout.HorizontalSingleRow :
					return PrefferedSizeForSingleRowLayout(arrangeable );
				case CommandLayout.VerticalMaxWidth :
					return PreferredSizeForVerticalMaxWidthLayout(arrangeable);
				case CommandLayout.VerticalSingleColumn :
					return PrefferedSizeForVerticalSingleColumnLayout(arrangeable );
				default :
					return Size.Empty;
			}
		}

		/// <summary>
		/// Calculates the preferred size of a wrapping container.
		/// </summary>
		/// <returns>Preffered size of a wrapping container.</returns>
		internal Size PrefferedSizeWrapping()
		{
			Size region = new Size( 0, 0 );

			// loop through the command groups
			foreach(NGroupCommandData group in m_CommandGroups.List)
			{
				switch (m_Parent.m_iLayout)
				{
					case CommandLayout.HorizontalWrapping :
						region.Width = Math.Max(region.Width,group.m_Size.Width);
						region.Height += group.m_Size.Height;
						break;
					case CommandLayout.VerticalWrapping :
						region.Height = Math.Max(region.Height,group.m_Size.Height);
						region.Width += group.m_Size.Width;
						break;
					default :
						break;
				}
			}

			return region;
		}

		/// <summary>
		/// Calculates the preffered size of a the container using SingleRow Layout.
		/// </summary>
		/// <param name="arrangeable">List of arrangeable commands.</param>
		/// <returns>Preffered size for the container using specified layout.</returns>
		internal Size PrefferedSizeForSingleRowLayout(ArrayList arrangeable)
		{
			NCommand comm;
			Rectangle r;
			int width = 0, height = 0;
			int count = arrangeable.Count;
			int count2 = 0;
			for (int i = 0; i < count; i++)
			{
				comm = arrangeable[i] as NCommand;

				if (!comm.m_Properties.m_bVisible)
					continue;

				// A hidden control host still counts when it is forced valid, so its space is
				// kept.
				if (comm.m_CommandType == CommandMeaning.ControlHost && !comm.m_State.Visible && !comm.m_State.m_bForceValid)
					continue;

				r = comm.m_State.Region;
				width += r.Width;
				height = Math.Max(r.Height,height);

				if (comm.m_Properties.m_bSeperated)
					width += 6;

				count2++;
			}

			return new Size( width, height );
		}

		/// <summary>
		/// Calculates the preffered size of a the container using VerticalMaxWidth Layout.
		/// </summary>
		/// <param name="arrangeable">List of arrangeable commands.</param>
		/// <returns>Preffered size for the container using specified layout.</returns>
		internal Size PreferredSizeForVerticalMaxWidthLayout(ArrayList arrangeable)
		{
			NCommand comm;
			Rectangle r;
			int width = 0, height = 0;
			int count = arrangeable.Count;
			int count2 = 0;
			
			for (int i = 0; i < count; i++)
			{
				comm = arrangeable[i] as NCommand;

				if (!comm.m_Properties.m_bVisible)
					continue;

				if (comm.m_CommandType == CommandMeaning.ControlHost && !comm.m_State.Visible && !comm.m_State.m_bForceValid)
					continue;

				r = comm.m_State.Region;
				// The width is always the parent's minimum width, because the commands are
				// stretched to fit it.
				width = m_Parent.m_iMinWidth;
				height += r.Height;

				if (comm.m_Properties.m_bSeperated)
				{
					if (count2 > 0) // not first
						height += 6;
					else // reset
						comm.m_Properties.m_bSeperated = false;
				}

				count2++;
			}

			return new Size( width, height );
		}

		/// <summary>
		/// Calculates the preffered size of a the container using VerticalSingleColumn Layout.
		/// </summary>
		/// <param name="arrangeable">List of arrangeable commands.</param>
		/// <returns>Preffered size for the container using specified layout.</returns>
		internal Size PrefferedSizeForVerticalSingleColumnLayout(ArrayList arrangeable)
		{
			NCommand comm;
			Rectangle r;
			int height = 0;
			int width = 0;
			int count = arrangeable.Count;
			for (int i = 0; i < count; i++)
			{
				comm = arrangeable[i] as NCommand;

				if (!comm.m_Properties.m_bVisible)
					continue;

				if (comm.m_CommandType == CommandMeaning.ControlHost && !comm.m_State.Visible && !comm.m_State.m_bForceValid)
					continue;

				r = comm.m_State.Region;
				height += r.Height;
				width = Math.Max(r.Width,width);

				if (comm.m_Properties.m_bSeperated)
					height += 6;
			}

			return new Size( width, height );
		}

		/// <summary>
		/// Calculates the max width/height among the command set's members.
		/// </summary>
		/// <param name="includeControlHosts">Whether to include ControlHost.</param>
		internal void getMaxWidthOrHeightHorizontal(bool includeControlHosts)
		{
			NCommand comm;

			Rectangle r;

			int count = m_Parent.m_CommandCollection.Count;

			m_iMaxWidth = 0;
			CommandMeaning mask = CommandMeaning.Normal;
			if (includeControlHosts)
			{
				mask |= CommandMeaning.ControlHost;
			}

			for (int i=0; i<count; i++)
			{
				comm = m_Parent.m_CommandCollection[i];

				if (!comm.m_State.Visible)
					continue;

				if ((comm.m_CommandType & mask) == 0)
					continue;

				// get it's region
				r = comm.m_State.Region;
				m_iMaxWidth = Math.Max( m_iMaxWidth , r.Width );
			}
		}

		/// <summary>
		/// Calculates the max width/height among the command set's members.
		/// </summary>
		/// <param name="includeControlHosts">Whether to include ControlHost.</param>
		internal void getMaxWidthOrHeightVertical(bool includeControlHosts)
		{
			NCommand comm;

			Rectangle r;

			int count = m_Parent.m_CommandCollection.Count;

			m_iMaxHeight = 0;
			// Only command types that overlap CommandMeaning.Default count toward the tallest height.
			CommandMeaning mask = CommandMeaning.Default;

			for (int i=0; i<count; i++)
			{
				comm = m_Parent.m_CommandCollection[i];

				if (!comm.m_State.Visible)
					continue;

				if (comm.m_CommandType == CommandMeaning.ControlHost && !includeControlHosts)
					continue;

				// get it's region
				if ((comm.m_CommandType & mask) == 0)
					continue;

				r = comm.m_State.Region;
				m_iMaxHeight = Math.Max(m_iMaxHeight , r.Height );
			}
		}

		/// <summary>
		/// Calculates the max height that fits all button commands.
		/// </summary>
		/// <returns>The max height that fits all button commands.</returns>
		internal int getVerticalWrappingPosition()
		{
			// The height is capped by the screen working area: it stops before the next command
			// would reach the bottom of the screen.
			Rectangle s = SystemInformation.WorkingArea;

			Rectangle r;
			NCommand comm;

			int height = 0;
			int prevHeight = 0;

			for (int i = 0; i < m_Parent.m_CommandCollection.Count; i++)
			{
				comm = m_Parent.m_CommandCollection[i];

				r = comm.m_State.Region;
				height += r.Height;

				if (comm.m_Properties.m_bSeperated)
				{
					height += 6;
				}

				// Checks room for one more command of the current height. The height returned is
				// the running total from the last step that passed.
				if ((height + r.Height) >= s.Height)
					break;

				prevHeight = height;
			}
			return prevHeight;
		}

		/// <summary>
		/// Reflow the content, according to new row to columns.
		/// </summary>
		internal bool ReflowContent(int rows)
		{
			int curRows = m_CommandGroups.List.Count;
			ArrayList arrangeable = m_Parent.m_CommandCollection.GetCommands(
				CommandMeaning.Arrangeable, false);

			// A request is refused when it asks for more rows than there are commands, for zero or
			// fewer rows, or for the current row count. A false return means nothing changed.
			if (rows > arrangeable.Count || rows<=0 || rows == curRows)
				return false;

			bool increase = rows > curRows;
			// If the widest command already nearly fills the parent, adding rows cannot narrow the
			// container any further.
			if (increase && (m_iMaxWidth + 3 >= m_Parent.Width))
				return false;

			// Starts from one command group per requested row, then re-wraps at the width this
			// produces.
			m_iInternalColumns = rows; // one row to ? columns

			// reflow&measure
			adjustSets(arrangeable);
			m_CommandGroups.Arrange( );
			Size preferred = PrefferedSizeWrapping();
			// The two extra pixels of slack stop the re-wrap from splitting the measured rows
			// again because of rounding.
			ArrangeHorizontalWrapping(preferred.Width + 2);

			// Caps the adjust loops at one try per command, so a column count that never reaches
			// the target still ends.
			int threshold = arrangeable.Count;
			int countLimit=0;
			curRows = m_CommandGroups.List.Count;
			if (increase)
			{
				// decrease the width
				if (curRows >= rows)
				{
					m_Parent.SetSize();
					return true;
				}

				// Each extra group makes the groups shorter and narrower, so the wrap at the new
				// preferred width gives more rows.
				while((m_CommandGroups.List.Count<rows) && (countLimit <= threshold))
				{
					m_iInternalColumns++;
					adjustSets(arrangeable);
					m_CommandGroups.Arrange( );
					preferred = PrefferedSizeWrapping();
					ArrangeHorizontalWrapping(preferred.Width + 2);
					countLimit++;
				}

				m_Parent.SetSize();

				return true;
			}

			// increase the width
			if (curRows <= rows)
			{
				m_Parent.SetSize();
				return true;
			}

			while((m_CommandGroups.List.Count>rows) && (countLimit <= threshold))
			{
				m_iInternalColumns--;
				adjustSets(arrangeable);
				m_CommandGroups.Arrange();
				preferred = PrefferedSizeWrapping();
				// Unlike the growing loop, this one re-wraps at the exact preferred width with no
				// slack.
				ArrangeHorizontalWrapping(preferred.Width );
				countLimit++;
			}

			m_Parent.SetSize();

			return true;
		}

		/// <summary>
		/// Adjust sets.
		/// </summary>
		/// <param name="arr"></param>
		internal void adjustSets(ArrayList arr)
		{
			m_CommandGroups.Reset();
			try
			{
				// for all commands
				int count = arr.Count;
				// Rounds the count up to a multiple of the group count before dividing. For
				// example, 10 commands in 3 groups gives 12/3, so at most 4 per group: 4, 4 and 2.
				int remain = count % m_iInternalColumns;
				if ( remain != 0 )
				{
					count+= (m_iInternalColumns-remain);
				}
				m_iMaximumCommandsPerSetCount = count / m_iInternalColumns;

				NGroupCommandData set;
				for(int i=0; i<m_iInternalColumns; i++)
				{
					set = new NGroupCommandData(this);
					m_CommandGroups.List.Add(set);
				}

				int setIndex = 0;
				set = m_CommandGroups.List[setIndex] as NGroupCommandData;

				// fill a command
				for(int i=0; i<arr.Count; i++)
				{
					if (i>0 && (i % m_iMaximumCommandsPerSetCount) == 0)
					{
						// shift to next set
						setIndex++;
						// Once the last group is reached, any commands left over stay in it rather
						// than overflowing the list.
						if (setIndex < m_iInternalColumns)
						{
							// switch to next set
							set = m_CommandGroups.List[setIndex] as NGroupCommandData;
						}
					}

					set.m_Commands.Add( arr[i] );
				}
			}
			catch(System.Exception)
			{
			}
		}

		/// <summary>
		/// Find the variable's belonging set container.
		/// </summary>
		/// <param name="comm">Command to be found.</param>
		/// <returns>The command's container.</returns>
		internal NGroupCommandData FindCommandInSets(NCommand comm)
		{
			int count = m_CommandGroups.List.Count;

			NGroupCommandData currentSet;
			for (int i=0; i<count; i++)
			{
				currentSet = (NGroupCommandData)m_CommandGroups.List[i];
				if (currentSet.m_Commands.Contains(comm))
					return currentSet;
			}

			return null;
		}

		internal static bool IsWrapping(CommandLayout layout)
		{
			return layout == CommandLayout.HorizontalWrapping || 
				   layout == CommandLayout.VerticalWrapping;
		}

		#endregion

		#region Fields

		[NonSerialized]
		internal NCommandParent m_Parent;

		[NonSerialized]
		internal NQuickShowCommandGroups m_CommandGroups;

		internal int m_iMaxWidth;

		internal int m_iMaxHeight;

		internal int m_iMaximumCommandsPerSetCount;

		internal int m_iInternalColumns;

		#endregion
	}
	#endregion

	#region NQuickShowCommandContainerCaption

	/// <summary>
	/// This is a helper class for the formatting functionality.
	/// </summary>
	internal class NQuickShowCommandContainerCaption : NQuickShowCommandContainer
	{
		/// <summary>
		/// Default constructor.
		/// </summary>
		internal NQuickShowCommandContainerCaption(NCommandPane pane):base(pane)
		{
		}
		/// <summary>
		/// Arranges the container according to their Layout.
		/// </summary>
		protected internal override void Arrange()
		{
			// Colour panes use the fixed hexagon layout and ignore the layout setting.
			if (m_Parent as NColorPane != null)
			{
				// Process custom

				ArrangeColors();

				return;
			}

			// Else start arranging
			base.Arrange();
		}

		/// <summary>
		/// Arranges the container in a with a maximum width that wraps onto next row.
		/// </summary>
		/// <param name="iMaxWidth">Specified the maximum width allowed of the container.</param>
		protected internal override void ArrangeHorizontalWrapping(int iMaxWidth)
		{
			NCommandPane pane = m_Parent as NCommandPane;

			int ori_x = pane.m_padding.Left;
			int xx = ori_x;
			int yy = pane.m_padding.Top + 1; // top offset

			// count max size
			getMaxWidthOrHeightHorizontal(true);
			int max = m_iMaxWidth;

			// Rows never get narrower than the widest single command, so an oversized command sits
			// alone on its row instead of wrapping forever.
			max = Math.Max(max,m_Parent.Width);

			NCommand comm;
			Rectangle r;
			int width=0;
			int count = 0;
			int last = 0;
			for (int i=0; i<m_Parent.m_CommandCollection.Count; i++)
			{
				comm = m_Parent.m_CommandCollection[i];
				if (!comm.m_State.Visible)
					continue;

				comm.m_State.m_bFullRow = false;
				r = comm.m_State.Region;
				width = xx + r.Width + pane.m_padding.Right;
				if ( width > max)
				{
					// new line
					xx = ori_x;
					if (count > 0)
					{
						// The new row starts below the last visible command placed before this one.
						NCommand c = m_Parent.m_CommandCollection[last];
						yy = c.m_State.Region.Bottom;
						// A command that wraps to a new row takes no separator gap in front of it.
						comm.m_State.m_bFullRow = true;
					}
				}

				if (comm.m_Properties.m_bSeperated && !comm.m_State.m_bFullRow)
					xx += 6;

				comm.SetLocation(new Point(xx ,yy));

				xx += r.Width;

				last = i;
				count++;
			}
		}

		/// <summary>
		/// Arranges the color commands in a hexagonal pattern followed by the shade commands.
		/// </summary>
		protected internal void ArrangeColors()
		{
			NCommandPane pane = m_Parent as NCommandPane;
			
			Size colorRegionSize = pane.CommandSize;

			int countBase=0;
			int startCountSub=7;
			int endCountSub=7;

			NCommand comm;
			Point commandLocation = Point.Empty;

			// halfW is taken from the height and halfH from the width; w and h below are those
			// halves divided by sqrt(3) and set the overlap between neighbouring cells.
			float halfW = colorRegionSize.Height / 2f;
			float halfH = colorRegionSize.Width / 2f;
			float w = halfH / (float)Math.Sqrt(3);
			float h = halfW / (float)Math.Sqrt(3);
			// Centres the 7-cell top row inside the pane: the pane width minus seven cell widths,
			// halved, plus the left padding and half the overlap.
			int xx = (int)Math.Round((pane.Width-7*colorRegionSize.Width)/2f + pane.m_padding.Left + Math.Round(w/2f));
			int ori_xx = xx;
			int yy = pane.m_padding.Top;

			// Horizontal step between cells: one cell width minus half the overlap, so neighbours
			// overlap. For a 20x20 cell, w is about 5.77 and the step is 17.
			int adjectdx = (int)Math.Round(colorRegionSize.Width-w/2f);
			// Vertical step between rows: one cell height minus h, so rows overlap. For a 20x20
			// cell the step is about 14.
			int adjectdy = (int)Math.Round(colorRegionSize.Height-h);

			int commandCount = m_Parent.m_CommandCollection.Count;
			// process the color boxes
			for(int i=0;i<127;i++)
			{
				// Fewer than 127 commands stops the grid early; the shade loop below then places
				// nothing either.
				if (i>(commandCount-1))
					break;

				comm = m_Parent.m_CommandCollection[i];
				commandLocation.X = xx;
				commandLocation.Y = yy;

				comm.SetLocation(commandLocation);

				endCountSub--;
				if (endCountSub != 0)
				{
					xx+=adjectdx;
				}
				else
				{
					countBase++;
					
					yy+=adjectdy;

					// While the rows are still growing, each row starts half a step further left;
					// after that, each row starts half a step further right, which keeps the
					// hexagon centred.
					if (countBase < 7)
					{
						ori_xx -= adjectdx/2;
						startCountSub++;
					}
					else
					{
						ori_xx += adjectdx/2;
						startCountSub--;
					}

					xx = ori_xx;
					endCountSub = startCountSub;
				}
			}

			// adjust y position to middle
			yy += (int)Math.Round(colorRegionSize.Height/2f);

			// left offset to first shade selection
			xx = ori_xx-adjectdx;

			// process the shade item
			for (int i=127;i<144;i++)
			{
				if (i>(commandCount-1))
					break;

				comm = m_Parent.m_CommandCollection[i];
				commandLocation.X = xx;
				commandLocation.Y = yy;

				comm.SetLocation(commandLocation);

				// Commands 127 to 134 form the first shade row of eight. Index 134 is the last
				// command in it, and the rows then wrap so that commands 135 to 143 form a second
				// row of nine, shifted half a step further left.
				if (i == 134)
				{
					// offset a line
					yy += adjectdy;

					// adjust horizontal offset
					xx = (ori_xx)-3*adjectdx/2;
				}
				else
				{
					xx += adjectdx;
				}
			}
		}
	}

	#endregion

	#region NQuickShowCommandRendererCaption

	/// <summary>
	/// This is a helper class for the formatting functionality.
	/// </summary>
	internal class NQuickShowCommandRendererCaption : NCommandRenderer
	{
		/// <summary>
		/// Constructs the renderer with a NCommandParent.
		/// </summary>
		/// <param name="parent">NCommandParent which will use the renderer.</param>
		internal NQuickShowCommandRendererCaption(NCommandParent parent)
			:
			base(parent)
		{
		}

		/// <summary>
		/// Draws the parent's border.
		/// </summary>
		/// <param name="g">Graphics context in which to draw.</param>
		protected internal override void DrawParentBorder(Graphics g)
		{
		}
	}

	#endregion

	#region NDockBase

	/// <summary>
	/// Base control for the docking areas which host docking controls.
	/// </summary>
	[LicenseProvider(typeof(NUILicenseProvider))]
	[ToolboxItem(false)]
	public class NDockBase : UserControl, INControlDock, INRendererProvider, INPaletteProvider
	{
		#region Constructor

		/// <summary>
		/// Default constructor.
		/// </summary>
		public NDockBase()
		{
			// Checks the license before anything else, so an unlicensed build fails in the
			// constructor.
			NUIManager.ValidateLicense(this.GetType(), (Nevron.Utility.EditionType)1);

			// User paint, all painting in WM_PAINT and double buffering together give flicker-free
			// drawing by the renderer.
			this.SetStyle(ControlStyles.UserPaint, true);
			this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			this.SetStyle(ControlStyles.DoubleBuffer, true);

			// The base returns null; a derived class must supply a renderer, because Palette,
			// painting and Renderer all dereference it.
			m_Renderer = CreateRendererCore();
		}

		#endregion

		#region Public Properties

		/// <summary>
		/// Gets the screen area, inflated by HotAreaInflate, in which docking controls are accepted.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public Rectangle HotArea
		{
			get
			{
				if (this.Parent == null)
					return Rectangle.Empty;

				Rectangle area = this.Parent.RectangleToScreen(this.Bounds);
				// The area grows by m_iHotAreaInflate on every side, so a drop just outside the
				// bounds is still accepted.
				area.Inflate(m_iHotAreaInflate, m_iHotAreaInflate);
				return area;
			}
		}

		/// <summary>
		/// Gets the value by which the hot area is inflated.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int HotAreaInflate
		{
			get
			{
				return m_iHotAreaInflate;
			}
		}

		[Browsable(false)]
		[DefaultValue(PaletteInheritance.All)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Category("Nevron.PaletteProvider")]
		[Description("Gets or sets a value which Palette value will be applied on a higher level Palette change.")]
		public PaletteInheritance PaletteInheritance
		{
			get
			{
				return Palette.m_PaletteInheritance;
			}
			set
			{
				Palette.m_PaletteInheritance = value;
			}
		}

		[Description("Gets or sets the NUIRenderer used to render the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[NRunTimeBrowsable(false)]
		[Browsable(false)]
		[Category("Nevron.RendererProvider")]
		public NUIRenderer Renderer
		{
			get
			{
				return m_Renderer;
			}
			set
			{
				// Only NToolbarDockRenderer is accepted. The old palette and its inheritance are
				// copied into the new renderer first so its look stays the same.
				if (!(value is NToolbarDockRenderer))
					throw new ArgumentException("You may assign a only valid NToolbarDockRenderer to a NToolbarDock!");

				value.m_Palette.Copy(m_Renderer.m_Palette);
				value.m_Palette.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;

				m_Renderer = value as NToolbarDockRenderer;
				m_Renderer.m_Parent = this;

				this.Invalidate(true);
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public NPalette Palette
		{
			get
			{
				return m_Renderer.m_Palette;
			}
			set
			{
				if (value == null)
					throw new ArgumentException("You may not assign null as Palette.");

				// The new palette keeps the current inheritance setting, not its own.
				value.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;
				m_Renderer.Palette = value;

				this.Invalidate(true);
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new DockStyle Dock
		{
			get
			{
				return base.Dock;
			}
			set
			{
				// None and Fill are ignored without any error, so the control always stays docked
				// to one edge.
				if (value == DockStyle.None || value == DockStyle.Fill)
					return;

				base.Dock = value;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new Color BackColor
		{
			get
			{
				return base.BackColor;
			}
			set
			{
				base.BackColor = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public new Color ForeColor
		{
			get
			{
				return base.ForeColor;
			}
			set
			{
				base.ForeColor = value;
			}
		}

		#endregion

		#region Public Methods

		public virtual bool CanAcceptControl(INDockingControl dockingControl)
		{
			return false;
		}

		public virtual bool PerformDock(INDockingControl control)
		{
			return true;
		}

		public virtual bool PerformUndock(INDockingControl control)
		{
			return true;
		}

		public virtual void ApplyPalette(NPalette palette)
		{
			// A null palette skips the copy, but the child controls are still refreshed with the
			// current palette.
			if (palette != null)
				m_Renderer.m_Palette.Copy(palette);

			NUIManager.UpdateChildControls(this, Palette);
			this.Invalidate(true);
		}

		#endregion

		#region Protected Methods

		protected internal virtual NControlRenderer CreateRendererCore()
		{
			return null;
		}

		protected override void OnPaintBackground(PaintEventArgs e)
		{
			m_Renderer.DrawParentBackground(e.Graphics);
		}

		protected override void Dispose(bool disposing)
		{
			// The flag is set before the renderer is disposed so that later code can tell the
			// control is being torn down.
			m_bDisposed = true;

			if (disposing && m_Renderer != null)
				m_Renderer.Dispose();

			base.Dispose(disposing);
		}

		#endregion

		#region Serialization

		[Nevron.Utility.NObfuscatorVisible(false)]
		private bool ShouldSerializePalette()
		{
			return m_Renderer.m_Palette.ShouldSerialize();
		}

		[Nevron.Utility.NObfuscatorVisible(false)]
		private bool ShouldSerializeBackColor()
		{
			return false;
		}

		[Nevron.Utility.NObfuscatorVisible(false)]
		private bool ShouldSerializeForeColor()
		{
			return false;
		}

		#endregion

		#region Fields

		internal int m_iHotAreaInflate;

		internal bool m_bDisposed;

		[NonSerialized]
		internal NControlRenderer m_Renderer;

		#endregion
	}

	#endregion
}
