/*
 * Wraps a TooltipControl that shows NUIItem heading and body content as a floating tooltip.
 * Callers attach it to a control with SetTooltip and hide it with RemoveTooltip. The show and hide
 * delays live on this component and are copied into the control's timers only when those methods
 * run, so a changed delay takes effect on the next call. Disposing the component disposes the
 * wrapped control.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Represents a floating window which shows NUIItem controls. This component allows you to use UIItems as tooltip content.
	/// </summary>
	[ToolboxBitmap(typeof(NTooltip), "Resources.ToolboxBitmaps.NTooltip.bmp")]
	public partial class NTooltip : System.ComponentModel.Component
	{
		#region Construction and Destruction

		public NTooltip()
		{
			// The license check runs for every instance, including the static Default created when
			// the type is first used.
			NUIManager.ValidateLicense(this.GetType(), EditionType.Standard);

			m_ShowDelay = 700;
			m_HideDelay = 100;
			m_ToolTip = new TooltipControl(this);
		}

		
		#endregion

		#region Methods

		public void SetTooltip(Control c)
		{
			// Sets the show timer's interval before attaching, so the current ShowDelay applies.
			m_ToolTip.m_Timer.Interval = m_ShowDelay;
			m_ToolTip.SetTooltip(c);
		}
	
		public void RemoveTooltip()
		{
			m_ToolTip.RemoveTooltip();
		}

		public void RemoveTooltip(bool delay)
		{
			// Copies HideDelay into the hide timer before asking the control to remove the
			// tooltip.
			m_ToolTip.HideDelayTimer.Interval = m_HideDelay;
			m_ToolTip.RemoveTooltip(true);
		}

		#endregion

		#region Disposal

		protected override void Dispose(bool disposing)
		{
			// Set before anything else, even when disposing is false.
			m_bDisposing = true;

			if(disposing)
			{
				if(m_ToolTip != null)
				{
					m_ToolTip.Dispose();
					m_ToolTip = null;
				}
			}

			base.Dispose(disposing);
		}

		#endregion

		#region Properties

		[DefaultValue(500)]
		[Description("Gets or sets a value indicating the delay before the tooltip is shown.")]
		public int ShowDelay
		{
			get
			{
				return m_ShowDelay;
			}
			set
			{
				// Negative delays are clamped to 0.
				m_ShowDelay = Math.Max(0, value);
			}
		}

		[DefaultValue(0)]
		[Description("Gets or sets a value indicating the delay before the tooltip is closed.")]
		public int HideDelay
		{
			get
			{
				return m_HideDelay;
			}
			set
			{
				m_HideDelay = Math.Max(0, value);
			}
		}

		[Browsable(false)]
		public bool Visible
		{
			get 
			{
				return m_ToolTip.IsShown;
			}
		}

		[Description("Gets the NUIItem instance which represents the content of the tooltip window.")]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NUIItem Content
		{
			get
			{
				return m_ToolTip.BodyItem;
			}
		}

		[Description("Gets the NUIItem instance which represents the heading of the tooltip window.")]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]		
		public NUIItem Heading
		{
			get
			{
				return m_ToolTip.HeaderItem;
			}
		}

		[Browsable(false)]
		public static bool Displaying
		{
			get
			{
				// Reads a static flag on TooltipControl, so it reflects every tooltip, not just
				// this instance.
				return TooltipControl.SuppressBackground;
			}
		}

		#endregion

		#region Static Members

		/// <summary>
		/// A shared instance created at type initialization.
		/// </summary>
		internal static NTooltip Default = new NTooltip();

		#endregion

		#region Fields

		internal int m_ShowDelay;
		internal int m_HideDelay;	
		internal TooltipControl m_ToolTip;
		internal bool m_bDisposing;

		#endregion
	}
}
