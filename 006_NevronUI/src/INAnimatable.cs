using System.Drawing;

namespace Nevron.UI
{
	/// <summary>
	/// Implemented by elements that may get animated by the animator.
	/// </summary>
	public interface INAnimatable
	{
		/// <summary>
		/// Gets a value indicating whether the animatable can animate. (InnerVisual && IsVisible && Animatable)
		/// </summary>
		bool IsAnimating
		{
			// This has no setter. The summary ties it to InnerVisual, IsVisible and Animatable, so
			// setting Animatable alone need not make it true.
			get;
		}

		/// <summary>
		/// Gets or sets a value indicating whether the element can animate.
		/// </summary>
		bool Animatable
		{
			// This is the per-element switch. IsAnimating and CanAnimate may still report false
			// while it is true.
			get;
			set;
		}

        /// <summary>
        /// Gets whether the animatable can animate.
        /// </summary>
        bool CanAnimate();

		/// <summary>
		/// Notifies the animatable element that the animation has started.
		/// </summary>
		void OnAnimationStarted();
		
		/// <summary>
		/// Notifies the animtatable element that the animation frame has stepped.
		/// </summary>
		/// <param name="bitmap">Current display state.</param>
		void OnAnimationStep(Bitmap bitmap);
		
		/// <summary>
		/// Notifies the animtatable element that the animation has ended.
		/// </summary>
		void OnAnimationEnded();

		/// <summary>
		/// Returns an image for the animation.
		/// If this method is not implemented in the animatable, the animator will call
		/// the CreateAnimationImage method in INMessageHost to produce an image.
		/// </summary>
		Bitmap GetAnimationImage();
	}
}
