using System;
using System.Collections;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The commands of a command parent or the child commands of a command. Inserted commands
	/// get this collection as their parent collection and the collection's parent control as
	/// their parent; the indexers find a command by position, by state or by point.
	/// </summary>
	public class NCommandCollection : NCollectionBase
	{
		#region Constructors

		public NCommandCollection()
		{
		}
		public NCommandCollection(NCommandParent parent)
		{
			m_Parent = parent;
		}
		public NCommandCollection(NCommand owner)
		{
			m_Owner = owner;
		}

		#endregion

		#region Collection

		public int Add(NCommand command)
		{
			return List.Add(command);
		}
		public void AddRange(NCommand[] commands)
		{
			foreach (NCommand command in commands)
				Add(command);
		}
		public void Insert(int index, NCommand command)
		{
			List.Insert(index, command);
		}
		public void Remove(NCommand command)
		{
			if (!Contains(command))
				return;
			List.Remove(command);
		}
		public bool Contains(NCommand command)
		{
			return List.Contains(command);
		}
		public int IndexOf(NCommand command)
		{
			return List.IndexOf(command);
		}
		public NCommand[] ToArray()
		{
			NCommand[] commands = new NCommand[Count];
			InnerList.CopyTo(commands);
			return commands;
		}

		public NCommand this[int index]
		{
			get
			{
				return List[index] as NCommand;
			}
		}
		/// <summary>
		/// The first command in the given state, or null.
		/// </summary>
		public NCommand this[CommandState state]
		{
			get
			{
				int count = Count;
				for (int i = 0; i < count; i++)
				{
					NCommand command = this[i];
					if (command.m_State.m_State == state)
						return command;
				}
				return null;
			}
		}
		/// <summary>
		/// The first command of the given meaning, or null.
		/// </summary>
		public NCommand this[CommandMeaning meaning]
		{
			get
			{
				int count = Count;
				for (int i = 0; i < count; i++)
				{
					NCommand command = this[i];
					if (command.m_Meaning == meaning)
						return command;
				}
				return null;
			}
		}
		/// <summary>
		/// The visible command whose rectangle holds the point, or null.
		/// </summary>
		public NCommand this[Point pt]
		{
			get
			{
				int count = Count;
				for (int i = 0; i < count; i++)
				{
					NCommand command = this[i];
					if (command.m_State.Visible && command.m_State.m_CommandRect.Contains(pt))
						return command;
				}
				return null;
			}
		}

		#endregion

		#region Queries

		/// <summary>
		/// The commands whose meaning overlaps the given one; with visibleOnly, only the visible ones.
		/// </summary>
		public ArrayList GetCommands(CommandMeaning meaning, bool visibleOnly)
		{
			ArrayList list = new ArrayList();
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				NCommand command = this[i];
				if ((command.m_Meaning & meaning) == 0)
					continue;
				if (visibleOnly && !command.m_State.Visible)
					continue;
				list.Add(command);
			}
			return list;
		}
		/// <summary>
		/// The commands not hidden by the user (clipped ones included), pendants left out.
		/// </summary>
		public ArrayList GetNonHiddenCommandsExceptPendants()
		{
			ArrayList list = new ArrayList();
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				NCommand command = this[i];
				if (command.m_Meaning != CommandMeaning.Pendant && command.m_Properties.m_bVisible)
					list.Add(command);
			}
			return list;
		}
		/// <summary>
		/// The commands the filter accepts by meaning; with visibleOnly, only the visible ones.
		/// </summary>
		public ArrayList GetCommands(CommandFilter filter, bool visibleOnly)
		{
			return GetCommands(CommandMeaning.Default, visibleOnly);
		}
		/// <summary>
		/// The command that holds the mouse capture, or null.
		/// </summary>
		public NCommand GetCapture()
		{
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				NCommand command = this[i];
				if (command.m_State.m_bCaptured)
					return command;
			}
			return null;
		}
		/// <summary>
		/// Index of the next command after the one in the given state that the filter accepts,
		/// going round past the end; -1 when there is none.
		/// </summary>
		public int GetNextIndex(CommandState state, CommandFilter filter)
		{
			return GetIndex(state, filter, 1);
		}
		/// <summary>
		/// Index of the previous command before the one in the given state that the filter accepts,
		/// going round past the start; -1 when there is none.
		/// </summary>
		public int GetPreviousIndex(CommandState state, CommandFilter filter)
		{
			return GetIndex(state, filter, -1);
		}
		/// <summary>
		/// Sets every command back to the default state and releases its capture.
		/// </summary>
		public void ResetState()
		{
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				NCommandState state = this[i].m_State;
				state.m_State = CommandState.Default;
				state.m_bCaptured = false;
			}
		}

		#endregion

		#region Overrides

		protected override void OnInsertComplete(int index, object value)
		{
			NCommand command = (NCommand)value;
			command.m_ParentCollection = this;
			if (m_Parent != null)
				command.m_Parent = m_Parent;

			base.OnInsertComplete(index, value);
		}
		protected override void OnRemoveComplete(int index, object value)
		{
			NCommand command = (NCommand)value;
			if (command.m_ParentCollection == this)
				command.m_ParentCollection = null;
			if (m_Parent != null && command.m_Parent == m_Parent)
				command.m_Parent = null;

			base.OnRemoveComplete(index, value);
		}

		#endregion

		#region Implementation

		internal int GetIndex(CommandState state, CommandFilter filter, int step)
		{
			int count = Count;
			if (count == 0)
				return -1;

			NCommand current = this[state];
			int start = current == null ? (step > 0 ? -1 : count) : IndexOf(current);

			for (int n = 1; n <= count; n++)
			{
				int i = ((start + step * n) % count + count) % count;
				NCommand command = this[i];
				if (command != current && Accepts(command, filter))
					return i;
			}
			return -1;
		}
		internal static bool Accepts(NCommand command, CommandFilter filter)
		{
			return command.m_State.Visible && command.m_bEnabled
				&& (command.m_Meaning & CommandMeaning.Default) != 0;
		}

		#endregion

		#region Fields

		[NonSerialized]
		internal NCommand m_Owner;
		[NonSerialized]
		internal NCommandParent m_Parent;
		/// <summary>Raised while a command moves inside the collection.</summary>
		internal ref int m_LockCount { get { return ref suspendCount; } }

		#endregion
	}
}
