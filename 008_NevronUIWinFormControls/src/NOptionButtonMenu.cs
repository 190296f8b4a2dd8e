namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The drop-down menu of an NOptionButton: a context menu whose loop the button can end and
	/// whose hook lets the button's own messages through.
	/// </summary>
	public class NOptionButtonMenu : NContextMenu
	{
		internal void ExitLoop()
		{
			m_Menu.ExitLoop();
		}

		internal NMenuLoopHookProvider MessageFilter
		{
			get { return m_Menu.m_Hook; }
		}

		internal NCommandRenderer m_Renderer
		{
			get { return m_Menu.m_Renderer; }
		}
	}
}
