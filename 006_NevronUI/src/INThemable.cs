using System;
using System.Windows.Forms;

namespace Nevron.UI
{
	#region INThemable
	/// <summary>
	/// Complements the UI element by allowing it to be themed.
	/// </summary>
	public interface INThemable
	{
		#region Methods
		/// <summary>
		/// Updates the style for the state.
		/// </summary>
		void SetState(int stateId);
        /// <summary>
        /// Called after a change of properties that trigger theme change.
        /// </summary>
        void OnThemeChanged(EventArgs e);
        /// <summary>
        /// Updates the part state info for the themable thus causing new style query.
        /// </summary>
        void UpdatePartStateInfo();
        #endregion		
		
		#region Properties
		/// <summary>
		/// Gets or sets the theme for the element.
		/// </summary>
		INTheme Theme
		{
			// This may be null, in which case CurrentTheme supplies the effective theme.
			get;
			set;
		}
		/// <summary>
		/// Gets the current theme of the element.
		/// </summary>
		INTheme CurrentTheme
		{
			// This is the theme actually in use, which may be inherited when Theme is not set.
			get;
		}
		/// <summary>
		/// Gets or sets the style of the element.
		/// </summary>
		NUIStyle Style
        {
			// Assigning this overrides the theme style. CachedStyle holds the resolved one.
			get; set;
		}
		/// <summary>
		/// Gets the cached style of the element.
		/// </summary>
        NUIStyle CachedStyle
		{
			// This is updated by GetShapePaintRect. GetPaintRect does not touch it.
			get;
		}
        /// <summary>
        /// Gets or sets the mask defining the look of the themable element.
        /// </summary>
        NPartStateInfo PartStateInfo
        {
            get;
            // Setting this makes the next style lookup use the new part and state.
            set;
        }
        /// <summary>
        /// Gets or sets whether the theme for the themable will be composed from
        /// the current and the text theme or not.
        /// </summary>
        bool ComposeTheme
        {
            get;
            // When this is true, the effective theme is built from the current theme and the text
            // theme.
            set;
        }
		#endregion
	}
	#endregion
}
