/*
 * Empty public class whose only member is a parameterless constructor that does nothing.
 */
using Nevron.UI;
using Nevron.Utility;
using Nevron.GraphicsCore;
using Nevron.Dom;

namespace Nevron.UI.WinForm.Controls
{
	#region NUIWinFormControlsLoadAssemblyType

	public class NUIWinFormControlsLoadAssemblyType
	{
		public NUIWinFormControlsLoadAssemblyType()
		{
		}
	}
	#endregion
}
