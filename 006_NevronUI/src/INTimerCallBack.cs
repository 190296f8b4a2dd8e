using System;

namespace Nevron.UI
{
	/// <summary>
	/// Summary description for INTimerCallBack.
	/// </summary>
	public interface INTimerCallBack
	{
		/// <summary>
		/// The shared timer calls this on each tick. Drop-down items and animators both use it.
		/// </summary>
		void OnTimerTick( object sender, EventArgs e );
	}
}
