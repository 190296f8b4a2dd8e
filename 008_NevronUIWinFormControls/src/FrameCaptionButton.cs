using System.Drawing;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A CaptionButton for the NFrame. This class adds support for changind the Size of the main NFrame buttons.
	/// </summary>
	#region Class FrameCaptionButton
	public class NFrameCaptionButton : NCaptionButtonItem
	{
		#region Construction

		/// <summary>
		/// A main frame button with a document menu ID by default.
		/// </summary>
		public NFrameCaptionButton()
		{
			this.m_IsMainFrameButton = true;
			this.Id = (int)CaptionButtonID.DocumentMenu;
		}
		#endregion

		#region Overrides

		protected override void InitializeDefault ()
		{
			base.InitializeDefault ();
			// An empty size means no size has been set, so CalcPreferredSize falls back to the
			// base size.
			this.m_Size = Size.Empty;
		}

		protected override Size CalcPreferredSize()
		{
			return this.m_Size == Size.Empty ? base.CalcPreferredSize() : this.m_Size;
		}
		#endregion

		#region Implementation

		internal void CloneComponents()
		{
		}
		#endregion

		#region Fields

		internal Size m_Size;
		internal bool m_IsMainFrameButton;
		// Whether the glyph is drawn in the colour the user gave instead of the frame's.
		internal bool m_GlyphUsesUserColor;

		#endregion
	}
	#endregion
}
