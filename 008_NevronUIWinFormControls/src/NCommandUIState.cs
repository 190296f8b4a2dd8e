namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The UI state a QueryCommandUIState handler gives a command. A handler sets Enabled (and
	/// Handled); Changed tells whether that differs from the command, and Apply passes it on to
	/// the command or its context.
	/// </summary>
	public struct NCommandUIState
	{
		#region Constructors

		public NCommandUIState(NCommand command)
		{
			Command = command;
			Context = command == null ? null : command.m_Context;
			Handled = false;
			m_bEnabled = false;
			m_bEnabledSet = false;
			m_bChanged = false;
		}

		#endregion

		#region Properties

		/// <summary>
		/// The enabled state; until a handler sets it, the command's own.
		/// </summary>
		public bool Enabled
		{
			get
			{
				if (m_bEnabledSet)
					return m_bEnabled;
				return Command == null || Command.m_bEnabled;
			}
			set
			{
				if (value != Enabled)
					m_bChanged = true;
				m_bEnabled = value;
				m_bEnabledSet = true;
			}
		}
		public bool Changed
		{
			get
			{
				return m_bChanged;
			}
		}

		#endregion

		#region Methods

		public void Reset()
		{
			this = Empty;
		}
		public void Copy(NCommandUIState state)
		{
			Command = state.Command;
			Context = state.Context;
			Handled = state.Handled;
			m_bEnabled = state.m_bEnabled;
			m_bEnabledSet = state.m_bEnabledSet;
			m_bChanged = state.m_bChanged;
		}
		/// <summary>
		/// Gives the command (through its context when it has one) the state a handler set.
		/// </summary>
		public void Apply()
		{
			if (!m_bEnabledSet || Command == null || Command.m_bEnabled == m_bEnabled)
				return;

			if (Context != null)
				Context.SetEnabled(m_bEnabled);
			else
				Command.SetEnabled(m_bEnabled);
		}

		#endregion

		#region Fields

		public static readonly NCommandUIState Empty = new NCommandUIState(null);

		public NCommand Command;
		public NCommandContext Context;
		public bool Handled;

		internal bool m_bEnabled;
		internal bool m_bEnabledSet;
		internal bool m_bChanged;

		#endregion
	}
}
