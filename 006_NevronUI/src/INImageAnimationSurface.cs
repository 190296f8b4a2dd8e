using System.Drawing;

namespace Nevron.UI
{
	/// <summary>
	/// Summary description for INImageAnimationSurface.
	/// </summary>
	public interface INImageAnimationSurface
	{
		#region Methods
		/// <summary>
		/// Raised before image animation has begun. In the handler contructs and assigns the animation image.
		/// </summary>
		/// <param name="dest"></param>
		/// <param name="src"></param>
		void OnAnimationStarted(Rectangle dest, Rectangle src);
		/// <summary>
		/// Composes the next frame of the animation image.
		/// The animation image is used to paint the surface, when animating.
		/// </summary>
		/// <param name="current"></param>
		/// <param name="dest"></param>
		/// <param name="src"></param>
		void OnAnimationStep(Image current, Rectangle dest, Rectangle src);
		/// <summary>
		/// Raised after an image animation has ended. In the handler disposes the animation image.
		/// </summary>
		void OnAnimationEnded();
		/// <summary>
		/// Raised when an image animation has been broken.
		/// </summary>
		void OnAnimationBroken();
		#endregion		

		#region Properties
		/// <summary>
		/// Gets the rectangle on the animation surface for which animation must be performed.
		/// </summary>
		Rectangle AnimationSurface
		{
			// This is the target area on the surface. It is paired with SourceRect for each step.
			get;
		}
		/// <summary>
		/// Gets the rectangle in the image that must be copied.
		/// </summary>
		Rectangle SourceRect
		{
			// This is the region of the source image copied each frame, in image coordinates.
			get;
		}
		/// <summary>
		/// The animation image is produced from the image that is passed to the animator and thus does not contain exaclty what will be drawn.
		/// At the end of an image animation the animation image is assigned as an animation iamge.
		/// </summary>
		Image AnimationImage
		{
			// The handler creates this in OnAnimationStarted and disposes it in OnAnimationEnded.
			// It does not exactly match what is finally drawn.
			get;
			set;
		}
		/// <summary>
		/// Gets a copy of the animation info structure.
		/// </summary>
		NImageAnimationInfo AnimationInfo
		{
			// A copy is returned, so changing it does not affect the running animation.
			get;
		}
		#endregion		
	}
}
