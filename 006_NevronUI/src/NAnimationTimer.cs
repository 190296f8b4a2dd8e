using System.Windows.Forms;

namespace Nevron.UI
{
	/// <summary>
	/// The timer NImageAnimator starts for one animated surface; it carries the runner that steps the frames.
	/// </summary>
	internal class NAnimationTimer : Timer
	{
		internal NImageAnimationRunner Context;
	}
}
