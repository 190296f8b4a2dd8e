using System;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	#region CommandEventArgs

	/// <summary>
	/// An event arguments used when Command events are to be thrown
	/// </summary>
	public partial class CommandEventArgs : EventArgs
	{
		#region Constructors

		/// <summary>
		/// Handled starts false, and a handler sets it to mark the command as processed.
		/// </summary>
		public CommandEventArgs(NCommand comm)
		{
			m_Command = comm;
			m_Handled = false;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets the command invoked
		/// </summary>
		public NCommand Command
		{
			get
			{
				return m_Command;
			}
		}
		/// <summary>
		/// Gets or sets a boolean value indicating if the command was handled or not
		/// </summary>
		public bool Handled
		{
			get
			{
				return m_Handled;
			}
			set
			{
				m_Handled = value;
			}
		}

		#endregion

		#region Fields

		internal NCommand m_Command;
		internal bool m_Handled;
		#endregion
	}
	#endregion

	#region CommandPropertyEventArgs
	/// <summary>
	/// An event arguments that is passed when a command property value is changed
	/// </summary>
	public class CommandPropertyEventArgs : CommandEventArgs
	{
		#region Constructors

		/// <summary>
		/// Assigning m_Command again repeats what the base constructor has already done.
		/// </summary>
		public CommandPropertyEventArgs(NCommand comm, string propName)
			:
			base(comm)
		{
			m_Command = comm;
			m_PropertyName = propName;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets the name of the property whose value has changed
		/// </summary>
		public string PropertyName
		{
			get
			{
				return m_PropertyName;
			}
		}
		#endregion

		#region Fields

		private string m_PropertyName;
		#endregion
	}
	#endregion

	#region CommandPropertyChangedEventArgs
	/// <summary>
	/// An event arguments that is passed when a command property value has been changed
	/// </summary>
	public class CommandPropertyChangedEventArgs : CommandPropertyEventArgs
	{
		#region Constructors

		/// <summary>
		/// The argument order differs from the base constructor: the property name comes first and
		/// the command last.
		/// </summary>
		public CommandPropertyChangedEventArgs(string propName, object oldValue, NCommand comm)
			:
			base(comm, propName)
		{
			m_OldValue = oldValue;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets the old value of the property
		/// </summary>
		public object OldValue
		{
			get
			{
				return m_OldValue;
			}
		}
		#endregion

		#region Fields

		private object m_OldValue;
		#endregion
	}
	#endregion

	#region CommandPropertyChangingEventArgs
	/// <summary>
	/// An event arguments that is passed when a command property is about to change
	/// </summary>
	public class CommandPropertyChangingEventArgs : CommandPropertyEventArgs
	{
		#region Constructors

		/// <summary>
		/// Cancel starts false, so the change goes ahead unless a handler sets it.
		/// </summary>
		public CommandPropertyChangingEventArgs(string propName, object newValue, NCommand comm)
			:
			base(comm, propName)
		{
			m_NewValue = newValue;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets a boolean value indicating if the value must be cancelled
		/// </summary>
		public bool Cancel
		{
			get
			{
				return m_Cancel;
			}
			set
			{
				m_Cancel = value;
			}
		}
		/// <summary>
		/// Gets the new value of the property
		/// </summary>
		public object NewValue
		{
			get
			{
				return m_NewValue;
			}
		}
		#endregion

		#region Fields

		private object m_NewValue;
		private bool m_Cancel;
		#endregion
	}
	#endregion

	#region MeasureCommandEventArgs
	/// <summary>
	/// A class used when a command is to measure itself
	/// </summary>
	public partial class MeasureCommandEventArgs : CommandEventArgs
	{
		#region Constructors

		/// <summary>
		/// The sizes start empty, and handlers fill them in during measuring.
		/// </summary>
		public MeasureCommandEventArgs(NCommand comm, System.Drawing.Graphics g)
			:
			base(comm)
		{
			m_Graphics = g;
			m_Size = System.Drawing.Size.Empty;
			m_TextSize = System.Drawing.Size.Empty;
			m_ShortcutSize = System.Drawing.Size.Empty;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets the graphics
		/// </summary>
		public System.Drawing.Graphics Graphics
		{
			get
			{
				return m_Graphics;
			}
		}
		/// <summary>
		/// Gets or sets the overall size of the command
		/// </summary>
		public System.Drawing.Size Size
		{
			get
			{
				return m_Size;
			}
			set
			{
				m_Size = value;
			}
		}
		/// <summary>
		/// Gets or sets the size of the command text
		/// </summary>
		public System.Drawing.Size TextSize
		{
			get
			{
				return m_TextSize;
			}
			set
			{
				m_TextSize = value;
			}
		}
		/// <summary>
		/// Gets or sets the size of the command shortcut
		/// </summary>
		public System.Drawing.Size ShortcutSize
		{
			get
			{
				return m_ShortcutSize;
			}
			set
			{
				m_ShortcutSize = value;
			}
		}

		#endregion

		#region Fields

		internal System.Drawing.Graphics m_Graphics;
		internal System.Drawing.Size m_Size;
		internal System.Drawing.Size m_TextSize;
		internal System.Drawing.Size m_ShortcutSize;
		#endregion
	}
	#endregion

	#region DrawCommandEventArgs
	/// <summary>
	/// A class used when a command is to draw itself
	/// </summary>
	public class DrawCommandEventArgs : CommandEventArgs
	{
		#region Constructors

		/// <summary>
		/// The Graphics is passed in by the caller and is only held here, not created or disposed.
		/// </summary>
		public DrawCommandEventArgs(NCommand comm, System.Drawing.Graphics g)
			:
			base(comm)
		{
			m_Graphics = g;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets the graphics
		/// </summary>
		public System.Drawing.Graphics Graphics
		{
			get
			{
				return m_Graphics;
			}
		}

		#endregion

		#region Fields

		internal System.Drawing.Graphics m_Graphics;
		#endregion
	}
	#endregion

	#region CommandCancelEventArgs
	/// <summary>
	/// Event data for a command action that a handler can stop by setting Cancel to true.
	/// </summary>
	public class CommandCancelEventArgs : CommandEventArgs
	{
		#region Constructors

		public CommandCancelEventArgs(NCommand comm)
			:
			base(comm)
		{
			m_Command = comm;
			m_Cancel = false;
		}
		#endregion

		#region Properties
		public bool Cancel
		{
			get
			{
				return m_Cancel;
			}
			set
			{
				m_Cancel = value;
			}
		}
		#endregion

		#region Fields

		internal bool m_Cancel;
		#endregion
	}
	#endregion

	#region QueryCommandUIStateEventArgs
	/// <summary>
	/// Event data for asking about a command's UI state; handlers change the UIState field.
	/// </summary>
	public class QueryCommandUIStateEventArgs : CommandEventArgs
	{
		#region Constructors

		public QueryCommandUIStateEventArgs(NCommand comm, NCommandUIState state)
			:
			base(comm)
		{
			// UIState is a public field, so handlers assign the state to it directly rather than
			// through a property.
			UIState = state;
		}
		#endregion

		#region Fields

		public NCommandUIState UIState;
		#endregion
	}
	#endregion

	#region CommandContextEventArgs
	/// <summary>
	/// An event arguments used when command context events are to be thrown
	/// </summary>
	public class CommandContextEventArgs : EventArgs
	{
		#region Constructors

		/// <summary>
		/// Creates a new CommandContextEventArgs instance for the specified context
		/// </summary>
		public CommandContextEventArgs(NCommandContext context)
		{
			m_Context = context;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets the command context.
		/// </summary>
		public NCommandContext Context
		{
			get
			{
				return m_Context;
			}
		}
		#endregion

		#region Fields

		internal NCommandContext m_Context;
		#endregion
	}
	#endregion

	#region CommandContextCancelEventArgs
	/// <summary>
	/// An event arguments used when a command context is about to be activated
	/// </summary>
	public class CommandContextCancelEventArgs : CommandContextEventArgs
	{
		#region Constructors

		public CommandContextCancelEventArgs(NCommandContext context)
			: base(context)
		{
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets a boolean value indicating if the value must be cancelled
		/// </summary>
		public bool Cancel
		{
			get
			{
				return m_Cancel;
			}
			set
			{
				m_Cancel = value;
			}
		}
		#endregion

		#region Fields

		internal bool m_Cancel;
		#endregion
	}
	#endregion
}
