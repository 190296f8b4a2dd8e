using System;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Saved state of a floating toolbar.
	/// </summary>
	internal class FloatingToolbarState
	{
		[NonSerialized]
		internal NToolbar Toolbar;

		internal bool IsSaved;

		internal bool IsStretched;
		internal bool IsLocked;
        internal bool IsHidden;

		// changed by the user dragging at the runtime
		internal Rectangle Bounds;
		internal Size  m_Size;

		internal FloatingToolbarState( NToolbar toolbar )
		{
			// only save the toolbar
			Toolbar = toolbar;
		}

		internal void Save()
		{
			// try to get the loaction of the tb, if any exception ignore it
			try
			{
				// Any failure here, including a parent that is not an NFloatingWindow, keeps the
				// previous Bounds and still saves the remaining values.
				Bounds = (Toolbar.Parent as NFloatingWindow).DesktopBounds;
            
			}
			catch{}

			// get the Size
			m_Size	  = Toolbar.Size;

			// save other properties of the tb
            IsStretched = Toolbar.lIIllIII;
            IsLocked = Toolbar.lIllI1llI;
			IsHidden = Toolbar.m_bShowCaption;

			IsSaved = true;
		}
	}
}
