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
	/// of the current document.
	/// </summary>
	internal class NSystemCommand : NCommand
	{
		internal NSystemCommand(CommonGlyphs glyph)
		{
			m_Meaning = CommandMeaning.Mdi;
			m_Properties.m_CommonImage = glyph;
		}

		protected override void OnClick()
		{
			NMdiChild child = m_Document == null ? null : m_Document.m_Host as NMdiChild;
			if (child != null)
			{
				switch (m_Properties.m_CommonImage)
				{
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
