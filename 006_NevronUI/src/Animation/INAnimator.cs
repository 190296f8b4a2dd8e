namespace Nevron.UI.Animation
{
	/// <summary>
	/// Summary description for INAnimator.
	/// </summary>
	public interface INAnimator : INTimerCallBack
	{
		#region Methods
		/// <summary>
		/// Starts the animation frame stepper.
		/// </summary>
		/// <param name="animation">Animation object used during animation.</param>
		void StartAnimate(INAnimation animation);
		/// <summary>
		/// Restores the animation to its original state.
		/// </summary>
		/// <param name="animation">Animation object used during animation.</param>
		void RevertAnimation(INAnimation animation);
		/// <summary>
		/// Restores the animation to its original state and 
		/// NOTIFIES etenders (viusal controls) of the end of animation. (Once).
		/// </summary>
		/// <param name="animation">Animation object used during animation.</param>
		void EndAnimate(INAnimation animation);
		#endregion
	}
}
