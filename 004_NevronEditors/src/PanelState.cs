namespace Nevron.Editors
{
	/// <summary>
	/// Visual state of panel items. Each state corresponds to a specific effect.
	/// </summary>
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    internal enum PanelState
    {
        /// <summary>
        /// Each state selects a drawing effect. Track combined with Selected has its own value
        /// rather than flags.
        /// </summary>
        psNormal,
        psSelected,
        psTrack,
        psTrackSelected
    }
}
