using System;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// What a control renderer draws a control from; the progress and waiting bars' infos add
	/// their rectangles and properties.
	/// </summary>
	public class NControlRenderInfo
	{
	}

	/// <summary>
	/// What NProgressBarRenderer draws a progress bar from: the rectangles, border, font, theme
	/// handle and the properties with the percentage done.
	/// </summary>
	public class NProgressBarRenderInfo : NControlRenderInfo
	{
		public NProgressBarRenderInfo(NProgressBarProperties properties)
		{
			m_Properties = properties;
			m_Border = BorderStyle3D.Flat;
			m_cButtonShadow = SystemColors.ControlDark;
		}

		internal NProgressBarProperties m_Properties;
		internal Rectangle m_ClientRect;
		internal Rectangle m_BackgroundRect;
		internal Rectangle m_ProgressRect;
		internal BorderStyle3D m_Border;
		internal Color m_cButtonShadow;
		internal Font m_Font;
		internal IntPtr m_hTheme;
		internal int m_nPercentage;
	}

	/// <summary>
	/// What NWaitingBarRenderer draws a waiting bar from: the rectangles of the moving bar (and of
	/// its wrapped-around part), the border and the properties.
	/// </summary>
	public class NWaitingBarRenderInfo : NControlRenderInfo
	{
		public NWaitingBarRenderInfo(NWaitingBarProperties properties)
		{
			m_Properties = properties;
			m_BorderStyle = BorderStyle3D.Flat;
			m_BorderColor = SystemColors.ControlDark;
		}

		internal NWaitingBarProperties m_Properties;
		internal Rectangle m_BorderRect;
		internal Rectangle m_BackgroundRect;
		internal Rectangle m_ProgressRect;
		internal Rectangle m_BarRect;
		internal Rectangle m_SupplementaryRect;
		internal BorderStyle3D m_BorderStyle;
		internal Color m_BorderColor;
		internal IntPtr m_hTheme;
	}

	/// <summary>
	/// The settings of a waiting bar: style, orientation, the width of the moving bar and the step
	/// it moves by.
	/// </summary>
	public class NWaitingBarProperties
	{
		public NWaitingBarProperties()
		{
			m_Style = ProgressBarStyle.Gradient;
			m_Orientation = System.Windows.Forms.Orientation.Horizontal;
			m_Width = 60;
			m_WaitStep = 4;
		}

		internal ProgressBarStyle m_Style;
		internal System.Windows.Forms.Orientation m_Orientation;
		internal int m_Width;
		internal int m_WaitStep;
	}
}
