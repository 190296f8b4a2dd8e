using System.Drawing;
using System.Windows.Forms;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The kinds of MDI system commands the menu bar shows for a maximized document: the
	/// document icon, minimize, restore and close, by the glyph each one draws.
	/// </summary>
	internal sealed class NSystemCommandResources
	{
		internal readonly CommonGlyphs Icon = CommonGlyphs.None;
		internal readonly CommonGlyphs Minimize = CommonGlyphs.Minimize;
		internal readonly CommonGlyphs Restore = CommonGlyphs.Restore;
		internal readonly CommonGlyphs Close = CommonGlyphs.Close;
	}

	/// <summary>
	/// An MDI system command of the menu bar; a click minimizes, restores or closes the window
	/// of the current document, or (the icon) opens its system menu. As an MDI command it
	/// measures and paints itself: an image command of the bar showing the document window's
	/// icon or its caption glyph.
	/// </summary>
	internal class NSystemCommand : NCommand
	{
		internal NSystemCommand(CommonGlyphs glyph)
		{
			m_Meaning = CommandMeaning.Mdi;
			m_Properties.m_CommonImage = glyph;
			m_State.m_CurrStyle = CommandStyle.Image;
		}

		protected internal override void OnMeasure(MeasureCommandEventArgs args)
		{
			m_Parent.MeasureCommand(args);
		}

		protected internal override void OnPaint(Graphics g)
		{
			NCommandRenderer renderer = m_Parent.m_Renderer;
			renderer.DrawCommandBackground(this, g);
			renderer.DrawCommandBorder(this, g);
			Rectangle bounds = m_State.m_Bounds;
			NMdiChild child = m_Document == null ? null : m_Document.m_Host as NMdiChild;
			if (m_Properties.m_CommonImage == CommonGlyphs.None)
			{
				if (child != null && child.Icon != null)
					g.DrawIcon(child.Icon, NLayoutHelper.CenterRect(bounds, SystemInformation.SmallIconSize));
				return;
			}
			// The caption glyph as the renderer draws one (9x9, in the text colour).
			NGlyphRenderer.DrawGlyph(g, NLayoutHelper.CenterRect(bounds, new Size(9, 9)), m_Properties.m_CommonImage, renderer.m_Palette.m_ColorTable.m_ControlText.Color, false);
		}

		protected override void OnClick()
		{
			NMdiChild child = m_Document == null ? null : m_Document.m_Host as NMdiChild;
			if (child != null)
			{
				switch (m_Properties.m_CommonImage)
				{
					case CommonGlyphs.None:
						// The icon opens the host's system menu below itself.
						if (child.m_MdiClient != null)
						{
							Rectangle bounds = m_Parent.RectangleToScreen(m_State.m_Bounds);
							child.m_MdiClient.m_Frame.m_Menu.Show(new Point(bounds.Left, bounds.Bottom));
						}
						break;
					case CommonGlyphs.Minimize:
						child.OnMinimized();
						break;
					case CommonGlyphs.Restore:
						child.OnRestored();
						break;
					case CommonGlyphs.Close:
						child.OnClosed();
						break;
				}
			}
			base.OnClick();
		}

		internal NUIDocument m_Document;
	}
}
