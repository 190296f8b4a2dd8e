/*
 * Holds the settings for a skinned form frame. Each setter stores its value and raises
 * PropertyChanged with the property name. The constructor seeds the metrics, colours and text
 * format from the current system values. The predefined subclasses differ only in the
 * PredefinedFrame value they report. Dispose releases the two frame images and detaches every
 * listener. NWindowTracker collects the open, undisposed forms that such changes are applied to.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Text;
using System.Windows.Forms;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// How NFormRenderer draws the frame of a skinned form: border thickness, caption height,
	/// font and colours, the frame images and the caption button image sets. Frames without
	/// images are drawn plain. PropertyChanged tells NUIManager to redraw the frames.
	/// </summary>
	public class NFrameAppearance : IDisposable
	{
		public NFrameAppearance()
		{
			// InitializeDefault is virtual, so a subclass override runs here, before that
			// subclass's own constructor body.
			InitializeDefault();
		}

		protected virtual void InitializeDefault()
		{
			// The sides take the system frame width and the bottom takes the frame height; there
			// is no top thickness field.
			m_BorderThicknessLeft = SystemInformation.FrameBorderSize.Width;
			m_BorderThicknessRight = SystemInformation.FrameBorderSize.Width;
			m_BorderThicknessBottom = SystemInformation.FrameBorderSize.Height;
			// For example, a caption of 23 and a frame height of 4 give a caption height of 27.
			m_CaptionHeight = SystemInformation.CaptionHeight + SystemInformation.FrameBorderSize.Height;

			m_ActiveCaptionTextColor = SystemColors.ActiveCaptionText;
			// The highlight and shadow colours reuse the caption background colours; the shadow is
			// off by default.
			m_ActiveCaptionTextHighlightColor = SystemColors.ActiveCaption;
			m_InactiveCaptionTextColor = SystemColors.InactiveCaptionText;
			m_InactiveCaptionTextShadowColor = SystemColors.InactiveCaption;
			m_CaptionTextShadow = false;

			// Caption text is single line, vertically centred, and cut with an ellipsis when too
			// long; the flags are passed as an int.
			m_TextFormat = new NGdiTextFormat((int)(TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis));
			m_TextRenderingHint = TextRenderingHint.SystemDefault;
		}

		/// <summary>
		/// The predefined frame this appearance is, or None for a custom one.
		/// </summary>
		public virtual PredefinedFrame PredefinedFrame
		{
			get { return PredefinedFrame.None; }
		}

		public Font CaptionFont
		{
			// A null font falls back to the system caption font on every read, so assigning null
			// restores the default.
			get { return m_CaptionFont != null ? m_CaptionFont : SystemFonts.CaptionFont; }
			set
			{
				m_CaptionFont = value;
				// The event is raised even when the new value equals the old one.
				OnPropertyChanged("CaptionFont");
			}
		}

		public int CaptionHeight
		{
			get { return m_CaptionHeight; }
			set
			{
				m_CaptionHeight = value;
				OnPropertyChanged("CaptionHeight");
			}
		}

		public event PropertyChangedEventHandler PropertyChanged;

		protected void OnPropertyChanged(string propertyName)
		{
			// Raising the event with no subscribers does nothing.
			if (PropertyChanged != null)
				PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
		}

		public void Dispose()
		{
			// The caption font and the caption button image sets are not disposed here.
			DisposeImage(ref m_ActiveFormFrameImage);
			DisposeImage(ref m_InactiveFormFrameImage);
			// After this, later property changes notify no one.
			PropertyChanged = null;
		}

		/// <summary>
		/// Taking the field by ref lets it be set to null, so a second Dispose finds null and
		/// returns.
		/// </summary>
		static void DisposeImage(ref NSegmentedImage image)
		{
			if (image == null)
				return;

			image.Dispose();
			image = null;
		}

		internal int m_BorderThicknessLeft;
		internal int m_BorderThicknessRight;
		internal int m_BorderThicknessBottom;
		internal int m_CaptionHeight;
		internal Font m_CaptionFont;
		internal Color m_ActiveCaptionTextColor;
		internal Color m_ActiveCaptionTextHighlightColor;
		internal Color m_InactiveCaptionTextColor;
		internal Color m_InactiveCaptionTextShadowColor;
		internal bool m_CaptionTextShadow;
		internal NGdiTextFormat m_TextFormat;
		internal TextRenderingHint m_TextRenderingHint;
		internal NSegmentedImage m_ActiveFormFrameImage;
		internal NSegmentedImage m_InactiveFormFrameImage;
		internal NUIItemImageSet m_HelpImageSet;
		internal NUIItemImageSet m_MaximizeImageSet;
		internal NUIItemImageSet m_RestoreImageSet;
		internal NUIItemImageSet m_MinimizeImageSet;
		internal NUIItemImageSet m_PinImageSet;
	}

	// The predefined frames NUIManager.GetPredefinedFrame hands out.

	internal class NVistaRoyalFrameAppearance : NFrameAppearance
	{
		/// <summary>
		/// Each subclass overrides only this property and keeps every base default.
		/// </summary>
		public override PredefinedFrame PredefinedFrame { get { return PredefinedFrame.VistaRoyal; } }
	}

	internal class NVistaSlateFrameAppearance : NFrameAppearance
	{
		public override PredefinedFrame PredefinedFrame { get { return PredefinedFrame.VistaSlate; } }
	}

	internal class NOpusAlphaFrameAppearance : NFrameAppearance
	{
		public override PredefinedFrame PredefinedFrame { get { return PredefinedFrame.OpusAlpha; } }
	}

	internal class NInspiratFrameAppearance : NFrameAppearance
	{
		public override PredefinedFrame PredefinedFrame { get { return PredefinedFrame.Inspirat; } }
	}

	internal class NSimpleFrameAppearance : NFrameAppearance
	{
		public override PredefinedFrame PredefinedFrame { get { return PredefinedFrame.Simple; } }
	}

	internal class NOffice2007BlueFrameAppearance : NFrameAppearance
	{
		public override PredefinedFrame PredefinedFrame { get { return PredefinedFrame.Office2007Blue; } }
	}

	internal class NOffice2007AquaFrameAppearance : NFrameAppearance
	{
		public override PredefinedFrame PredefinedFrame { get { return PredefinedFrame.Office2007Aqua; } }
	}

	/// <summary>
	/// Keeps the application's top-level windows that the palette and frame changes go to.
	/// </summary>
	internal class NWindowTracker
	{
		/// <summary>
		/// The open top-level windows, in the order they opened.
		/// </summary>
		internal ArrayList GetWindows()
		{
			// Builds a new list on each call, so callers can walk it while forms open or close.
			ArrayList windows = new ArrayList();
			FormCollection forms = Application.OpenForms;
			for (int i = 0; i < forms.Count; i++)
			{
				// Forms that are already disposed are left out.
				if (!forms[i].IsDisposed)
					windows.Add(forms[i]);
			}
			return windows;
		}
	}
}
