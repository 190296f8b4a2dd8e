using System;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Finds the palette a control draws with when it has none of its own.
	/// </summary>
	internal sealed class NPaletteHelper
	{
		private NPaletteHelper()
		{
		}

		/// <summary>
		/// The palette of the nearest parent that provides one, or null.
		/// </summary>
		internal static NPalette GetParentPalette(Control control)
		{
			for (Control parent = control == null ? null : control.Parent; parent != null; parent = parent.Parent)
			{
				INPaletteProvider provider = parent as INPaletteProvider;
				if (provider != null && provider.Palette != null)
					return provider.Palette;
			}
			return null;
		}
	}
}
