namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Other names the combo box command and the renderers use for the combo box's own state.
	/// </summary>
	public partial class NComboBox
	{
		internal ref bool m_Editable { get { return ref m_bEditable; } }
		internal ref bool m_ForceDropDown { get { return ref m_bSelectValue; } }
		/// <summary>While dropped down the combo holds the mouse.</summary>
		internal bool m_ControlHasCapture { get { return m_bInLoop; } }
		/// <summary>Whether the text is being edited in the edit box.</summary>
		internal bool m_EditMode { get { return m_EditControl != null && m_EditControl.Focused; } }

		/// <summary>Set when a mouse press opened the drop-down.</summary>
		internal bool m_MouseDown;
		/// <summary>Set when the combo is painted by a list or toolbar renderer.</summary>
		internal bool m_bCostumeDraw;
		internal bool m_bDrawInToolstrip;
	}
}
