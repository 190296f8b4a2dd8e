/*
 * Plays one image animation on a surface, frame by frame. Initialize copies the settings from the
 * surface. Each Step then renders a fresh copy of the image, optionally fades it, moves the
 * destination and source rectangles for a slide or scroll, and hands the frame to the surface.
 * After the last frame, EndAnimate disposes the frame, tells the animator the surface is done and
 * drops both references, so Initialize must run again before the next animation.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;

using Nevron.Utility;

 namespace Nevron.UI
{
	#region Internal Classes
	#region NImageAnimationRunner
	internal class NImageAnimationRunner
	{
		#region Constructors
		internal NImageAnimationRunner()
		{
			m_Info = new NImageAnimationInfo();
		}
		#endregion

		#region Methods
		/// <summary>
		/// Counts down m_StepsLeft, which Initialize sets to Steps + 1, so a four-step animation
		/// renders five frames before EndAnimate runs.
		/// </summary>
		internal void Step()
		{
			if (m_StepsLeft < 0)
				return;

			this.RenderStep();

			m_StepsLeft--;
			if (m_StepsLeft == 0)
				this.EndAnimate();
		}
		internal void Initialize(INImageAnimationSurface surface, NImageAnimator animator)
		{
			m_Surface = surface;
			m_Animator = animator;

			NImageAnimationInfo info = m_Surface.AnimationInfo;
			// Caps the step count at 100 and keeps the surface's flags.
			m_Info.Steps = Math.Min(100, info.Steps);
			m_Info.m_Flags = info.m_Flags;

			m_SurfaceRect = m_Surface.AnimationSurface;
			m_Image = m_Surface.AnimationImage;
			m_ImageSize = m_Image.Size;
			m_Interval = info.Interval;
			m_StepsLeft = m_Info.Steps + 1;
			m_Hide = (m_Info.m_Flags & ImageAnimationFlags.Hide) == ImageAnimationFlags.Hide;

			m_DestRect = m_SurfaceRect;
			m_SrcRect = m_Surface.SourceRect;
			m_OriginalSrcRect = m_SrcRect;

			m_Surface.OnAnimationStarted(m_DestRect, m_SrcRect);

			// Fade can combine with either motion. Slide takes precedence over Scroll when both
			// flags are set.
			if ((m_Info.m_Flags & ImageAnimationFlags.Fade) == ImageAnimationFlags.Fade)
				this.InitFade();

			if ((m_Info.m_Flags & ImageAnimationFlags.Slide) == ImageAnimationFlags.Slide)
				this.InitSlide();
			else if ((m_Info.m_Flags & ImageAnimationFlags.Scroll) == ImageAnimationFlags.Scroll)
				this.InitScroll();
		}
		internal void InitFade()
		{
			// Example with 4 steps: the step is 0.25, so showing starts at 0.25 and hiding starts
			// at 0.75.
			m_AlphaStep = 1.0f / m_Info.Steps;
			m_Alpha = m_Hide ? 1.0f - m_AlphaStep : m_AlphaStep;
		}
		internal void InitSlide()
		{
			m_HeightStep = (float)m_OriginalSrcRect.Height / m_Info.Steps;
			int height = (int)m_HeightStep;

			// When hiding, both rectangles keep the full surface and source values, so the image
			// starts fully visible and then shrinks.
			if (m_Hide)
				return;

			m_DestRect = new Rectangle(m_SurfaceRect.Left, m_SurfaceRect.Top, m_SurfaceRect.Width, height);
			// The source strip starts height pixels above the image's bottom edge, offset by the
			// source top. As the strip grows upward, the picture appears to slide down from the
			// top edge.
			m_SrcRect = new Rectangle(m_OriginalSrcRect.Left, m_OriginalSrcRect.Top + (m_ImageSize.Height - height), m_ImageSize.Width, height);
		}
		internal void InitScroll()
		{
			m_HeightStep = (float)m_ImageSize.Height / m_Info.Steps;
			int height = (int)m_HeightStep;

			if (m_Hide)
				return;

			m_DestRect = new Rectangle(m_SurfaceRect.Left, m_SurfaceRect.Top, m_SurfaceRect.Width, height);
			// Unlike slide, scroll reads from the top of the image, so the content is revealed in
			// place from top to bottom.
			m_SrcRect = new Rectangle(0, 0, m_ImageSize.Width, height);
		}
		internal void RenderStep()
		{
			if (m_Frame != null)
				m_Frame.Dispose();

			// Each frame starts from an unmodified copy of the image because ApplyAlpha changes
			// the frame's pixels. The previous frame is disposed first.
			m_Frame = new Bitmap(m_Image);

			if ((m_Info.m_Flags & ImageAnimationFlags.Fade) == ImageAnimationFlags.Fade)
				this.ApplyAlpha();

			bool slide = (m_Info.m_Flags & ImageAnimationFlags.Slide) == ImageAnimationFlags.Slide;
			bool scroll = (m_Info.m_Flags & ImageAnimationFlags.Scroll) == ImageAnimationFlags.Scroll;
			if (slide || scroll)
				this.UpdateRects();

			m_Surface.OnAnimationStep(m_Frame, m_DestRect, m_SrcRect);
		}
		internal void UpdateRects()
		{
			if ((m_Info.m_Flags & ImageAnimationFlags.Slide) == ImageAnimationFlags.Slide)
			{
				// The float step is rounded per frame, so the clamps against zero and the surface
				// height absorb the rounding drift. The final frame (m_StepsLeft == 1) snaps to an
				// exactly full or empty rectangle.
				int delta = (int)Math.Round(m_HeightStep);

				if (m_Hide)
				{
					if (m_StepsLeft == 1)
					{
						m_DestRect = new Rectangle(m_SurfaceRect.Left, m_SurfaceRect.Top, m_SurfaceRect.Width, 0);
						m_SrcRect = new Rectangle(0, 0, 0, 0);
						return;
					}

					m_DestRect.Height = Math.Max(0, m_DestRect.Height - delta);
					m_SrcRect.Y += delta;
					m_SrcRect.Height -= delta;
					m_SrcRect.Y = Math.Min(m_OriginalSrcRect.Height, m_SrcRect.Y);
					m_SrcRect.Height = Math.Max(0, m_SrcRect.Height);
					return;
				}

				if (m_StepsLeft == 1)
				{
					m_DestRect = new Rectangle(m_SurfaceRect.Left, m_SurfaceRect.Top, m_SurfaceRect.Width, m_SurfaceRect.Height);
					m_SrcRect = m_OriginalSrcRect;
					return;
				}

				m_DestRect.Height = Math.Min(m_SurfaceRect.Height, m_DestRect.Height + delta);
				m_SrcRect.Y -= delta;
				m_SrcRect.Height += delta;
				m_SrcRect.Y = Math.Max(0, m_SrcRect.Y);
				m_SrcRect.Height = Math.Min(m_SurfaceRect.Height, m_SrcRect.Height);
				return;
			}

			if ((m_Info.m_Flags & ImageAnimationFlags.Scroll) == ImageAnimationFlags.Scroll)
			{
				int delta = (int)Math.Round(m_HeightStep);

				if (m_Hide)
				{
					m_DestRect.Height = Math.Max(0, m_DestRect.Height - delta);
					m_SrcRect.Height = Math.Max(0, m_SrcRect.Height - delta);
				}
				else
				{
					m_DestRect.Height = Math.Min(m_SurfaceRect.Height, m_DestRect.Height + delta);
					m_SrcRect.Height = Math.Min(m_SurfaceRect.Height, m_SrcRect.Height + delta);
				}
			}
		}
		internal void ApplyAlpha()
		{
			// Exactly 1.0 means fully opaque, so the frame is left untouched. When showing 4
			// steps, the alphas run 0.25, 0.5 and 0.75, and the last two frames are drawn
			// unmodified.
			if (m_Alpha == 1.0f)
				return;

			m_Alpha = Math.Min(1.0f, m_Alpha);
			m_Alpha = Math.Max(0.0f, m_Alpha);

			NImageRenderer.ApplyAlpha(m_Frame, m_Alpha);

			if (m_Hide)
				m_Alpha -= m_AlphaStep;
			else
				m_Alpha += m_AlphaStep;
		}
		internal void EndAnimate()
		{
			m_IsAnimating = false;

			m_Frame.Dispose();
			m_Frame = null;

			m_Animator.EndAnimation(m_Surface);

			m_Surface = null;
			m_Animator = null;
		}
		#endregion

		#region Fields
		internal INImageAnimationSurface m_Surface;
		internal float m_AlphaStep;
		internal float m_Alpha;
		internal bool m_IsAnimating;
		internal bool m_Hide;
		internal int m_Interval;
		internal int m_StepsLeft;
		internal float m_Progress;
		internal float m_HeightStep;
		internal Rectangle m_SrcRect;
		internal Rectangle m_DestRect;
		internal Size m_ImageSize;
		internal NImageAnimationInfo m_Info;
		internal Rectangle m_SurfaceRect;
		internal Rectangle m_OriginalSrcRect;
		internal Image m_Image;
		internal Bitmap m_Frame;

		[NonSerialized]
		internal NImageAnimator m_Animator;
		#endregion
	}
	#endregion
	#endregion
}
