using System.Collections;
using System.Drawing;

using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// A tool item made of child tool items (such as the button and arrow parts of a split button). It
	/// paints its parts and passes mouse presses to the part under the mouse.
	/// </summary>
	public class NToolItemGroup : NToolItem
	{
		public NToolItemGroup()
		{
		}

		/// <summary>
		/// Adds a part; the part takes this group as its parent.
		/// </summary>
		public void AddChild(INNode node)
		{
			m_Parts.Add(node);
			INReferenceHolder holder = node as INReferenceHolder;
			if (holder != null)
				holder.UpdateReferences(this);
		}

		/// <summary>
		/// The layout of the parts when none is set.
		/// </summary>
		protected virtual ItemLayout DefaultItemLayout
		{
			get { return ItemLayout.HorizontalStack; }
		}

		/// <summary>
		/// The style of the parts whose own style is Default.
		/// </summary>
		public virtual ItemStyle DefaultItemStyle
		{
			get { return m_DefaultItemStyle; }
			set { m_DefaultItemStyle = value; }
		}

		protected override void PaintContent(NPaintContext context)
		{
			base.PaintContent(context);
			foreach (INVisualElement part in m_Parts)
				part.Paint(context);
		}

		protected override void ProcessMouseDown(NMouseEventArgs e)
		{
			INMouseInputElement part = PartFromPoint(new Point(e.NativeArgs.X, e.NativeArgs.Y));
			if (part != null)
				part.OnMouseDown(e);
		}

		protected override void ProcessMouseUp(NMouseEventArgs e)
		{
			INMouseInputElement part = PartFromPoint(new Point(e.NativeArgs.X, e.NativeArgs.Y));
			if (part != null)
				part.OnMouseUp(e);
		}

		INMouseInputElement PartFromPoint(Point pt)
		{
			foreach (INBoundableElement part in m_Parts)
			{
				if (part.Bounds.Contains(pt))
					return part as INMouseInputElement;
			}
			return null;
		}

		internal ArrayList m_Parts = new ArrayList();
		internal ItemStyle m_DefaultItemStyle;
	}
}
