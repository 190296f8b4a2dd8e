/*
 * Gives the popup notification window a messenger look: a 200 by 150 default size, a shared
 * vertical gradient for caption and body, no stroke, and close-button images loaded from embedded
 * resources. Painting lets the base draw first, then adds a raised frame around the client area
 * and a light sunken border around the content bounds.
 */
using System;
using Nevron.UI;
using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Represents the notification window of messenger
	/// </summary>
	class NMessengerPopupNotifyWindow : NPopupNotifyWindow
	{
		#region Constructors and Disposer
		internal NMessengerPopupNotifyWindow() : base()
		{
		}
		protected override void DoPaint(Graphics g)
		{
			base.DoPaint (g);

			Color borderDark	= Color.FromArgb(166, 180, 207);
			Color borderLight	= Color.FromArgb(255, 255, 255);
			Color borderDark2	= Color.FromArgb(207, 222, 244);
			Color borderLight2	= Color.FromArgb(69, 86, 144);

			Rectangle clientBounds = this.ClientRectangle;

			// Drawn after the base paint so the frame lies over the filled background rather than
			// under it.
			NBorderRenderer.DrawRaisedBorder( g, clientBounds, borderLight, borderDark, borderDark2, borderLight2 ) ;

			// Draw sunken border around the body
			borderDark	= Color.FromArgb(114, 142, 184);
			borderLight	= Color.FromArgb(185, 201, 239);
			Rectangle bodyBounds = this.m_Element.m_Content.Bounds;
			NBorderRenderer.DrawLightSunkenBorder( g, bodyBounds, borderLight, borderDark );
		}
		#endregion

		#region Overrides
		protected override Size DefaultSize
		{
			get
			{
				return new Size(200, 150);
			}
		}
		protected override void InitializeDefault()
		{
			base.InitializeDefault ();

			this.m_DisplayRectPadding.All = 2;
			this.m_GraphicsOptions.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.Default;
			this.CaptionFill.m_Gradient1 = this.FillSettings.m_Gradient1 = Color.FromArgb ( 207, 215, 236 );
			this.CaptionFill.m_Gradient2 = this.FillSettings.m_Gradient2 = Color.FromArgb ( 255, 255, 255 );
			this.CaptionFill.m_GradientStyle = this.FillSettings.m_GradientStyle = GradientStyle.Vertical;
			this.StrokeSettings.m_Enabled = false;

			this.m_Element.CaptionBar.ButtonSize		= new Size(12,12);
			this.m_Element.CaptionBar.Content.TreatAsOneEntity = true;
			this.m_Element.CaptionBar.Content.ContentAlign = ContentAlignment.MiddleLeft;

			System.Type type			= typeof(NMessengerPopupNotifyWindow);
			string ResourceNameSpace	= "Nevron.UI.WinForm.Controls.PopupNotify.Images.Messenger";
			// The caption bar child at index 1 is cast to a caption button and given the close
			// images; the cast throws if another kind of child sits there.
			NCaptionButtonItem button	= (NCaptionButtonItem) this.m_Element.CaptionBar.GetChildAt (1);
			Bitmap image				= NResourceHelper.BitmapFromResource (type, "CloseNormal.PNG", ResourceNameSpace);
			// Magenta pixels become transparent, so each resource image uses magenta as its
			// background key.
			image.MakeTransparent (Color.Magenta);
			button.ImageSet.NormalImage = image;

			image = NResourceHelper.BitmapFromResource (type, "CloseHot.PNG", ResourceNameSpace);
			image.MakeTransparent (Color.Magenta);
			button.ImageSet.HotImage = image;

			image = NResourceHelper.BitmapFromResource (type, "ClosePressed.PNG", ResourceNameSpace);
			image.MakeTransparent (Color.Magenta);
			button.ImageSet.PressedImage = image;
		}
		#endregion
	}
}
