namespace Nevron.UI.Themes.Office2003
{
    #region ButtonColorEntry
    /// <summary>
    /// The values are implicit, running from Gradient1 = 0 to Text = 3. Reordering changes the
    /// stored indices.
    /// </summary>
    public enum ButtonColorEntry
    {
        /// <summary>
        /// This is the first gradient colour, with value 0.
        /// </summary>
        Gradient1,
        Gradient2,
        Border,
        /// <summary>
        /// Text is 3.
        /// </summary>
        Text
    }
    #endregion

    #region CheckBoxColorEntry
    /// <summary>
    /// The values are implicit, running from Fill = 0 to Text = 3.
    /// </summary>
    public enum CheckBoxColorEntry
    {
        /// <summary>
        /// This is the default, with value 0.
        /// </summary>
        Fill,
        Border,
        Check,
        /// <summary>
        /// Text is 3.
        /// </summary>
        Text
    }
    #endregion
	# region ColorScheme
	/// <summary>
	/// Automatic is 0, so an unset scheme means automatic selection.
	/// </summary>
	public enum ColorScheme
	{
		/// <summary>
		/// Select optimal color scheme
		/// </summary>
		Automatic,
		/// <summary>
		/// Standard Blue color scheme (for GPU-equipped display adaptors)
		/// </summary>
		Standard,
		/// <summary>
		/// Luna (Blue) color scheme
		/// </summary>
		LunaBlue,
		/// <summary>
		/// Luna (Olive) color scheme
		/// </summary>
		LunaOlive,
		/// <summary>
		/// Luna (Silver) color scheme
		/// </summary>
		LunaSilver,
		/// <summary>
		/// Lake color scheme (for displays that don't have anti-aliased font support)
		/// </summary>
		Lake
	}
	#endregion
}
