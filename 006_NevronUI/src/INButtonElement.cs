using System.Drawing;

namespace Nevron.UI
{
	//======================================================================
	public interface INButtonElement : INUIElement
	{
        #region Methods
        /// <summary>
        /// Notifies the element whether it is the default button. If the 
        /// element is the default button, it allows to perform default action
        /// on ENTER.
        /// </summary>
        /// <param name="value">Flag, indicating whether the element is the 
        /// default button.</param>
        void NotifyDefault(bool value);
        /// <summary>
        /// Performs click on the element.
        /// </summary>
        void PerformClick();
        #endregion		

        #region Properties
        /// <summary>
        /// Gets the value indicating whether the element is the default button.
        /// </summary>
        bool IsDefault 
		{
			// This is read-only. It changes only through NotifyDefault.
			get;
		}
        #endregion

        #region Overrides
        /// <summary>
        /// Returns the focus rectangle for the button element.
        /// </summary>
        /// <returns></returns>
        Rectangle GetFocusRect();
		#endregion		
	}
	//======================================================================
}
