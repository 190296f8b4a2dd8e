using System;
using System.Windows.Forms;

namespace Nevron.UI
{
	//======================================================================
	public interface INKeyboardInputElement : INUIElementBase
	{
		#region Messages
		/// <summary>
		/// These key handlers are called by the host, not raised by the element itself.
		/// </summary>
		void OnKeyDown(KeyEventArgs e);
		void OnKeyPress(KeyPressEventArgs e);
		void OnKeyUp(KeyEventArgs e);
		/// <summary>
		/// Returning true marks the key as handled, so later processing of m can be skipped.
		/// </summary>
		bool PreviewKeys( Keys keys, ref Message m );
		#endregion		

		#region Methods
        /// <summary>
        /// Sets the focus to this UI element.
        /// </summary>
        /// <returns></returns>
        bool Focus();
        /// <summary>
        /// Kills the focus on this instance.
        /// </summary>
        void KillFocus();
		
		/// <summary>
		/// Raises the GotFocus event
		/// </summary>
		/// <param name="e"></param>
		void OnGotFocus(EventArgs e);
		/// <summary>
		/// Raises the LostFocus event.
		/// </summary>
		/// <param name="e"></param>
		void OnLostFocus(EventArgs e);
        /// <summary>
        /// Processes the mnemonic represented by char, and executes the mnemonic
        /// if suceeds.
        /// </summary>
        /// <param name="keys"></param>
        /// <returns></returns>
        bool ProcessMnemonic( char keys );
        #endregion		

		#region Properties
        /// <summary>
        /// Gets a value indicating whether the element has focus.
        /// </summary>
        bool IsFocused
        {
            // This reflects only this element. INInputElement.ContainsFocus includes children.
            get;
        }
		/// <summary>
        /// Gets or sets a value indicating whether focus may be set programmatically
		/// and by the keyboard.
		/// </summary>
		bool AllowFocus
		{
			// This covers both programmatic and keyboard focus. CanFocus is the effective result.
			get;
			set;
		}
		/// <summary>
		/// Gets a value indicating whether input focus may be set to this button.
		/// </summary>
		bool CanFocus
		{
			// This is read-only and may be false even when AllowFocus is true.
			get;
		}
        /// <summary>
        /// Gets or sets a value indicating whether the element may receive
        /// keyboard input.
        /// </summary>
        bool KeyboardInputEnabled
        {
            // When this is false the element is skipped for keyboard input. Mouse input is gated
            // separately.
            get;
            set;
        }
        /// <summary>
        /// Sets the use mnemonic flag.
        /// </summary>
        bool UseMnemonic
        {
            // This controls whether ProcessMnemonic acts on characters in the element text.
            get;
            set;
        }
		#endregion
	}
	//======================================================================
}
