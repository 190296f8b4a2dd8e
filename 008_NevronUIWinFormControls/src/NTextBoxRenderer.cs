namespace Nevron.UI.WinForm.Controls
{
	using System.Drawing;
    using System.Windows.Forms;

	/// <summary>
    /// The NTextBoxRenderer class applies the palette colors to a text box.
	/// </summary>
	public class NTextBoxRenderer : NControlRenderer
	{
       #region Constructor
        public NTextBoxRenderer(System.Windows.Forms.TextBoxBase tb)
            : base(tb)
		{
        }
		#endregion

		#region Methods (1) 
		// Public Methods (1) 
        public override void Update()
        {
            // The base update runs first, so the palette colours set here take priority over
            // anything the base class sets.
            base.Update ();
            
            m_Parent.BackColor = m_Palette.m_ColorTable.m_Window.Color;
            m_Parent.ForeColor = m_Palette.m_ColorTable.m_WindowText.Color;
        }
		#endregion 
	}
}
