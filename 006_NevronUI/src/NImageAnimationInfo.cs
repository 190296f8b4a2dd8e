/*
 * Holds the settings for one image animation: a step interval and a step count, each clamped by
 * its setter, plus a set of effect flags that the Fade, Slide, Scroll and Hide properties switch
 * one bit at a time. IsValid checks the two numeric ranges again, and Animatable reports whether
 * any effect flag is set.
 */
using System;
using System.ComponentModel;

namespace Nevron.UI
{
	/// <summary>
	/// Class that contains information for a image animation.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class NImageAnimationInfo
	{
		#region Main ctor
		public NImageAnimationInfo()
		{
			// Defaults agree with the DefaultValue attributes: interval 10, steps 10, and only the
			// Fade effect on.
			m_Interval	= 10;
			m_Steps		= 10;
			m_Flags		= ImageAnimationFlags.Fade;
		}
		#endregion

		#region Public methods
		public bool IsValid()
		{
			// The setters already clamp to these ranges, but the fields are internal and can be
			// written directly, so the ranges are tested here again.
			if(Steps < 1 || Steps >100)
				return false;

			if(Interval < 1 || Interval > 1000)
				return false;

			return true;
		}
		#endregion

		#region Public properies
		[DefaultValue(10)]
		[Description("Gets or sets the interval between animation steps.")]
		public int Interval
		{
			get
			{ 
				return m_Interval; 
			}
			set
			{
				if(m_Interval == value)
					return;

				// Clamps into 1..1000, so 0 or -5 store 1 and 5000 stores 1000; the equality test
				// above compares the raw value, not the clamped one.
				value = Math.Max(1, value);
				value = Math.Min(1000, value);
				m_Interval	= value;
			}
		}

		[DefaultValue(10)]
		[Description("Gets or sets the animation steps.")]
		public int Steps
		{
			get
			{ 
				return m_Steps; 
			}
			set
			{
				if(m_Steps == value)
					return;

				// Clamps into 1..100, so 250 stores 100 and 0 stores 1.
				value = Math.Max(1, value);
				value = Math.Min(100, value);
				m_Steps	= value;
			}
		}

		[Description("Gets or sets a value whether an alpha effect will be applied on the animation.")]
		public bool Fade
		{
			get
			{ 
				// Tests only the Fade bit; other effects set at the same time do not change the
				// result.
				return (m_Flags & ImageAnimationFlags.Fade) == ImageAnimationFlags.Fade;
			}
			set
			{
				// True sets the bit with OR; false clears just this bit with AND-NOT, leaving the
				// other effects as they were.
				if(value)
					m_Flags |= ImageAnimationFlags.Fade;
				else
					m_Flags &= ~ImageAnimationFlags.Fade;
			}
		}

		[Description("Gets or sets a value whether a slide effect will be applied on the animation.")]
		public bool Slide
		{
			get
			{
				return (m_Flags & ImageAnimationFlags.Slide) == ImageAnimationFlags.Slide;
			}
			set
			{
				if (value)
					m_Flags |= ImageAnimationFlags.Slide;
				else
					m_Flags &= ~ImageAnimationFlags.Slide;
			}
		}

		[Description("Gets or sets a value whether a scroll effect will be applied on the animation.")]
		public bool Scroll
		{
			get
			{
				return (m_Flags & ImageAnimationFlags.Scroll) == ImageAnimationFlags.Scroll;
			}
			set
			{
				if (value)
					m_Flags |= ImageAnimationFlags.Scroll;
				else
					m_Flags &= ~ImageAnimationFlags.Scroll;
			}			
		}

		[Description("Gets or sets a value whether the operation will hide the animated image.")]
		public bool Hide
		{
			get
			{
				return (m_Flags & ImageAnimationFlags.Hide) == ImageAnimationFlags.Hide;
			}
			set
			{
				if(value)
					m_Flags |= ImageAnimationFlags.Hide;
				else
					m_Flags &= ~ImageAnimationFlags.Hide;
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool Animatable
		{
			get
			{ 
				// True when any flag is set, even Hide alone; a new instance has Fade set, so it
				// starts animatable.
				return !(m_Flags == ImageAnimationFlags.None);
			}
		}
		#endregion

		#region Fields
		internal int				m_Interval;
		internal int				m_Steps;
		internal ImageAnimationFlags m_Flags;
		#endregion

	} 
}
