using System;
using System.Drawing;

namespace Nevron.UI
{
	/// <summary>
	/// Base class that defines the model of an element that supports hit testing.
	/// </summary>
	public abstract class NHitTestableElement : NBoundableElement
	{
		#region Initialization
		public NHitTestableElement()
		{
		}
		#endregion

		#region Public methods
		/// <summary>
		/// Performs a hit test at the specified point in the coordinate system of the parent element.
		/// </summary>
		/// <param name="pt">The point to hit test.</param>
		/// <param name="context">An object that specifies the context for the hit test.</param>
		/// <returns>Returns a boolean value indicating the hit test result.</returns>
		public virtual bool HitTest(Point pt, NHitTestContext context)
		{
			// pt is in the parent's coordinates, the same space as m_Bounds. The point must lie
			// inside both this element and the parent's bounds.
			bool bSuccess = m_Bounds.Contains(pt);

			INUIElement parent = m_Parent as INUIElement;

			// Without an INUIElement parent, only this element's own bounds decide the result.
			if(parent == null)
				return bSuccess;

			// The parent's bounds are tested with the same point.
			if(bSuccess)
				return parent.Bounds.Contains(pt);
			else
				return false;
		}

		/// <summary>
		/// Performs a check whether the specified bounds intersect with this element.
		/// </summary>
		/// <param name="bounds">The bounds to perform a test with.</param>
		/// <param name="context">An object that specifies the context for the hit test.</param>
		/// <returns>Returns a boolean value indicating the hit test result.</returns>
		public virtual bool HitTest(Rectangle bounds, NHitTestContext context)
		{
			return false;
		}
		#endregion		
	}
}
