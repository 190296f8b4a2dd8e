using System.Drawing;

namespace Nevron.UI.WinForm.Controls
{
	public partial class NTabLayout
	{
		/// <summary>The area the measured tabs take, from the strip's origin.</summary>
		internal Rectangle m_Rect
		{
			get { return new Rectangle(Point.Empty, m_Size); }
		}
	}
}
