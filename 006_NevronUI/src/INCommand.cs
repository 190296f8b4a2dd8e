using System;
using System.ComponentModel;
using Nevron.Dom;

namespace Nevron.UI
{
	/// <summary>
	/// Summary description for INCommand.
	/// </summary>
	public interface INCommand : INIdentifiable, INUniquelyIdentifiable, INPropertyMaster
	{
		#region Methods
        /// <summary>
        /// Executes the command.
        /// </summary>
        /// <returns></returns>
        bool Execute();
        /// <summary>
        /// Executes the command.
        /// </summary>
        /// <returns></returns>
        bool Execute(object param);
        /// <summary>
        /// Determines whether the command can be executed.
        /// </summary>
        /// <returns></returns>
        bool CanExecute();
		#endregion		

		#region Properties
        /// <summary>
        /// Gets or sets a value indicating whether the command can be executed.
        /// </summary>
        bool Enabled
		{
			// When this is false, CanExecute is expected to report false. Executing can still
			// cancel an enabled command.
			get;
			set;
		}
        /// <summary>
        /// Gets or sets the name of the command.
        /// </summary>
        string Name
        {
            // This is separate from the identity supplied by INIdentifiable and
            // INUniquelyIdentifiable.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets tag object associated with the command.
        /// </summary>
        object Tag
        {
            // This is caller-owned data and is not interpreted by the command.
            get;
            set;
        }
		#endregion		

		#region Events
        /// <summary>
        /// Raised when the command has been executed. If an element is 
        /// passed to the <see cref="Execute(object)"/> method, it is set as
        /// a sender.
        /// </summary>
        event EventHandler Executed;
		/// <summary>
		/// Raised when the command is going to be executed. Canceling
		/// the event prevents the excution.
		/// </summary>
		event CancelEventHandler Executing;
        /// <summary>
        /// Raised when a command property is going to change value.
        /// </summary>
        event NPropertyChangingEventHandler PropertyChanging;
        /// <summary>
        /// Raised when a command property has changed value.
        /// </summary>
        event NPropertyChangedEventHandler PropertyChanged;
		#endregion		
	}
}
