using System.Drawing;

namespace Nevron.UI
{
	/// <summary>
	/// A theme class is obliged to implement this interface.
	/// </summary>
	public interface INTheme
	{
		#region Methods
        /// <summary>
        /// Sets the renderer for the themable element.
        /// </summary>
        /// <param name="value"></param>
        void SetRenderer(int id, INUIRenderer value);
		/// <summary>
		/// Gets the renderer for the specified class.
		/// </summary>
		/// <param name="classId"></param>
		/// <returns></returns>
		INUIRenderer GetRenderer(int classId);
		/// <summary>
		/// Gets the style defined in the NPartStateInfo.
		/// </summary>
		/// <param name="info"></param>
		/// <returns></returns>
		NUIStyle GetStyle(NPartStateInfo info);
        /// <summary>
        /// Sets the style for a given part in a given state.
        /// </summary>
        void SetStyle(NPartStateInfo info, NUIStyle style);
		/// <summary>
		/// Called to notify the theme that user preferences changed.
		/// </summary>
		void OnUserPreferencesChanged();
		/// <summary>
		/// Gets the preffered size.
		/// </summary>
		/// <param name="info"></param>
		/// <returns></returns>
        Size GetPartPrefferedSize(NPartStateInfo info);
        /// <summary>
        /// Sets the preffered size for the specified part.
        /// </summary>
        /// <param name="info"></param>
        /// <param name="size"></param>
        void SetPartPrefferedSize(NPartStateInfo info, Size size);
        /// <summary>
        /// Gets the shape for the specified state and part.
        /// </summary>
        /// <param name="info"></param>
        /// <returns></returns>
        INUIShape GetPartShape(NPartStateInfo info);
        /// <summary>
        /// Sets the shape entry.
        /// </summary>
        /// <param name="info"></param>
        /// <param name="shape"></param>
        void SetPartShape(NPartStateInfo info, INUIShape shape);
		/// <summary>
		/// Gets the color table for the specified class.
		/// </summary>
		/// <param name="classId"></param>
		/// <returns></returns>
		NColorTable GetColorTable(int classId);
        /// <summary>
        /// Sets the color table for the specified class.
        /// </summary>
        void SetColorTable(int classId, NColorTable table);
        /// <summary>
        /// Gets the color for the specified color hint.
        /// </summary>
        Color GetThemeColor(NPartStateInfo info, ColorHint hint);
        #endregion
	}
}
