using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
#if LicenseLevel_Complete
	#region NVistaSlateFrame
	internal class NVistaSlateFrame : NTabPageCaptionFrame
	{
		#region Constructors

		internal NVistaSlateFrame()
		{
		}

		#endregion

		#region Properties

		public override PredefinedFrame PredefinedFrame
		{
			get
			{
				return PredefinedFrame.VistaSlate;
			}
		}

		#endregion

		#region Protected overrides

		protected override void InitializeDefault()
		{
			m_CommonTheme = "VistaSlate";
			base.InitializeDefault();
			m_PredefinedFramePart = "VistaSlate";
			m_UseShader = true;
			m_LinearGradientAngle = 0;
			m_Height = 27;
			m_Indent = new Size(0, 1);
			m_BottomBorderColor = Color.FromArgb(63, 63, 63);
			m_TopBorderColor = Color.FromArgb(103, 103, 103);
		}

		#endregion

		#region Overrides

		internal override void _UpdateMargins()
		{
			NPadding margins;

			margins = m_CaptionContainer.Margins;
			margins.Left = 5;
			margins.Right = 5;
			margins.Top = 27;
			margins.Bottom = 5;

			margins = m_CaptionContainerTB.Margins;
			margins.Left = 5;
			margins.Right = 5;
			margins.Top = 27;
			margins.Bottom = 5;
		}

		#endregion

		#region Protected properties

		internal override Font DefaultFont
		{
			get
			{
				return new Font("Trebuchet MS", 10f);
			}
		}

		#endregion
	}
	#endregion
#endif
}
