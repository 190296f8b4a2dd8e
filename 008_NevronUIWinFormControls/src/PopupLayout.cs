using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The layout of a popup notify window for its style (NPopupNotify.ApplyRenderer picks one):
	/// its default size and renderer, where the caption and the content go, which part moves the
	/// window, and the window's shape. This base lays the caption across the top of the window's
	/// display area and the content below it.
	/// </summary>
	internal class PopupLayout
	{
		internal PopupLayout(NPopupNotifyWindow window)
		{
			m_Window = window;
		}

		internal virtual void InitializeDefault()
		{
		}

		internal virtual Rectangle ElementBounds
		{
			get { return m_Window.DisplayRectangle; }
		}

		internal virtual Size DefaultSize
		{
			get { return new Size(250, 100); }
		}

		internal virtual NPopupNotifyRenderer DefaultRenderer
		{
			get { return new NPopupNotifyRenderer(); }
		}

		/// <summary>
		/// The window's size: the one it has, or the default one before it has any.
		/// </summary>
		internal virtual Size GetSize()
		{
			Size size = m_Window.Size;
			return size.Width > 0 && size.Height > 0 ? size : DefaultSize;
		}

		/// <summary>
		/// The caption runs across the top of the element bounds, as high as it wants to be.
		/// </summary>
		internal virtual Rectangle GetCaptionBounds()
		{
			Rectangle r = ElementBounds;
			if (m_Window.m_Element == null)
				return new Rectangle(r.X, r.Y, r.Width, 0);

			int height = m_Window.m_Element.m_CaptionItem.GetPrefferedSize(r.Size).Height;
			return new Rectangle(r.X, r.Y, r.Width, Math.Min(height, r.Height));
		}

		/// <summary>
		/// The content takes the element bounds below the caption.
		/// </summary>
		internal virtual Rectangle GetContentBounds()
		{
			Rectangle r = ElementBounds;
			Rectangle caption = GetCaptionBounds();
			return new Rectangle(r.X, caption.Bottom, r.Width, Math.Max(0, r.Bottom - caption.Bottom));
		}

		/// <summary>
		/// Dragging the caption moves the window.
		/// </summary>
		internal virtual Rectangle GetMoveableBounds()
		{
			return GetCaptionBounds();
		}

		internal virtual void RenderFilling(Graphics g)
		{
		}

		/// <summary>
		/// A plain popup is rectangular.
		/// </summary>
		internal virtual void UpdateWindowRegion()
		{
			m_Window.Region = null;
		}

		internal NPopupNotifyWindow m_Window;
	}

	/// <summary>The messenger-style layout: a taller window with a small caption.</summary>
	internal class MessengerPopupRenderer : PopupLayout
	{
		internal MessengerPopupRenderer(NPopupNotifyWindow window) : base(window)
		{
		}

		internal override void InitializeDefault()
		{
			base.InitializeDefault();
			m_Window.m_Element.m_CaptionItem.ButtonSize = new Size(12, 12);
		}

		internal override Size DefaultSize
		{
			get { return new Size(200, 150); }
		}
	}

	/// <summary>The shaped layout: the window has rounded corners.</summary>
	internal class ShapedPopupRenderer : PopupLayout
	{
		internal ShapedPopupRenderer(NPopupNotifyWindow window) : base(window)
		{
		}

		internal override void UpdateWindowRegion()
		{
			Size size = m_Window.Size;
			if (size.Width <= 0 || size.Height <= 0)
				return;

			int rounding = Radius;
			using (GraphicsPath path = NPathHelper.CreateRoundedPath(new RectangleF(0, 0, size.Width, size.Height), ref rounding))
				m_Window.Region = new Region(path);
		}

		const int Radius = 10;
	}

	/// <summary>
	/// The element a popup notify window hosts: the caption (text, the two caption buttons, the
	/// second of which opens the options menu) and the content item with the message.
	/// </summary>
	internal class PopupElement : NUIElementContainer
	{
		internal PopupElement(NPopupNotifyWindow window)
		{
			m_Window = window;

			m_CaptionItem = new NCaptionElement();
			NCaptionButtonItem closeButton = new NCaptionButtonItem();
			closeButton.Glyph = CommonGlyphs.Close;
			m_CaptionItem.AddChild(closeButton);
			NCaptionButtonItem optionsButton = new NCaptionButtonItem();
			optionsButton.Id = 1;
			m_CaptionItem.AddChild(optionsButton);

			m_Content = new NUIItem();

			AddChild(m_CaptionItem);
			AddChild(m_Content);
		}

		/// <summary>
		/// Gets the caption element.
		/// </summary>
		internal NCaptionElement CaptionBar
		{
			get { return m_CaptionItem; }
		}

		protected override void PerformLayoutCore()
		{
			m_CaptionItem.SetBounds(m_Window.GetCaptionBounds());
			m_Content.SetBounds(m_Window.GetContentBounds());
			LayoutContainers();
		}

		internal NPopupNotifyWindow m_Window;
		internal NCaptionElement m_CaptionItem;
		internal NUIItem m_Content;
	}
}
