using System;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;

namespace Nevron.UI
{
	/// <summary>
	/// The ImageAnimator class allows you to animate an object that implements the INImageAnimationSurface
	/// interface using animation events made available to the surface and events that are raised within a 
	/// message loop for the animation of non-browser elements.
	/// </summary>
	public sealed class NImageAnimator
	{
		// Fields
		internal EventHandler m_TimerTickEH;
		internal Hashtable surfaces;

		/// <summary>
		/// NImageAnimator constructor.
		/// </summary>
		private NImageAnimator()
		{
			m_TimerTickEH = new EventHandler(OnTimerTick);
			surfaces = new Hashtable();
		}

		// Methods
		/// <summary>
		/// Starts the animation of the INImageAnimationSurface object, passed as a param
		/// </summary>
		/// <param name="surface"></param>
		public void Animate(INImageAnimationSurface surface)
		{
			// Any animation already running for this surface is broken first, so the surface gets
			// OnAnimationBroken and its old timer is disposed before a new one is keyed to it.
			RemoveSurface(surface);
			try
			{
				NImageAnimationRunner context = new NImageAnimationRunner();
				context.Initialize(surface, this);
				NAnimationTimer timer = new NAnimationTimer();
				// The surface is the hashtable key, so it must stay usable as a key (stable hash
				// and equality) while it is animating.
				surfaces.Add(surface, timer);
				timer.Context = context;
				timer.Interval = context.m_Interval;
				timer.Tick += m_TimerTickEH;
				timer.Start();
			}
			catch
			{
			}
		}

		/// <summary>
		/// Breaks the animation of the surface.
		/// </summary>
		/// <param name="surface">An object that implements the INImageAnimationSurface interface.</param>
		public void BreakAnimation(INImageAnimationSurface surface)
		{
			if (!surfaces.ContainsKey(surface))
				return;

				RemoveTimer(surface);
				surface.OnAnimationBroken();
		}

		/// <summary>
		/// The sender is always an NAnimationTimer, because Animate attaches this handler only to
		/// timers it creates itself.
		/// </summary>
		internal void OnTimerTick(object sender, EventArgs e)
		{
				NAnimationTimer timer = (NAnimationTimer) sender;
				NImageAnimationRunner context = timer.Context;
				context.Step();
		}

		internal void RemoveSurface(INImageAnimationSurface surface)
		{
			if (!surfaces.ContainsKey(surface))
				return;

				BreakAnimation(surface);
		}

		/// <summary>
		/// Unlike BreakAnimation, this reports a normal end through OnAnimationEnded. Both remove
		/// the timer before calling back, so a callback that calls Animate again starts cleanly.
		/// </summary>
		internal void EndAnimation(INImageAnimationSurface surface)
		{
			if (!surfaces.ContainsKey(surface))
				return;

				RemoveTimer(surface);
				surface.OnAnimationEnded();
		}

		internal void RemoveTimer(INImageAnimationSurface surface)
		{
			if (!surfaces.ContainsKey(surface))
				return;

			// Disposing the timer stops its ticks. The entry is then removed, so ContainsKey
			// becomes false for this surface.
			Timer timer = (Timer) surfaces[surface];
			timer.Dispose();
			surfaces.Remove(surface);
		}

		/// <summary>
		/// There is one shared animator, because the constructor is private.
		/// </summary>
		public static NImageAnimator Instance = new NImageAnimator();
	}
}
