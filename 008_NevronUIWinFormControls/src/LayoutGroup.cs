/*
 * Keeps a list of layout elements for one GridLayout: Arrange asks each element to arrange itself,
 * and Reset resets each one and then empties the list.
 */
using System.Collections;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A group of layout elements that are arranged or reset together.
	/// </summary>
	internal class LayoutGroup
	{
		#region Methods

		internal void Reset()
		{
			foreach(LayoutElement current in Children)
			{
				current.Reset();
			}
			// Clearing only after the loop matters, because changing the ArrayList during foreach
			// would throw InvalidOperationException.
			Children.Clear();
		}

		internal void Arrange()
		{
			foreach(LayoutElement current in Children)
			{
				current.Arrange();
			}
		}
		#endregion
		#region Constructors

		internal LayoutGroup(GridLayout layout)
		{
			m_Layout = layout;
			Children = new ArrayList();
		}
		#endregion
		#region Fields

		internal GridLayout		m_Layout;
		internal ArrayList		Children;
		#endregion
	}
}
