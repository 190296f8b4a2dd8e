using System.Drawing.Drawing2D;
using Nevron.Dom;
using Nevron.GraphicsCore.Shapes;
using Nevron.GraphicsCore;

namespace Nevron.UI
{
#region NUIShape class

/// <summary>
/// NUIShape class serves as a base for user interface (UI) object shapes used by default 
/// user interface (UI) style provider. All UI oobjects support basic shape rendering used 
/// in conjunction with the fill and stroke attributes and providing basic shapes or lines 
/// for rendering visual objects. 
/// </summary>
public abstract class NUIShape : N2DShape, INUIShape
{
	#region Constructors
	/// <summary>
	/// Constructor
	/// </summary>
	protected NUIShape(){}

	#endregion

	#region Public Methods

	/// <summary>
	/// Gets a shape path.
	/// </summary>
	/// <param name="rect">Bounding rectangle in world.</param>
	/// <returns>A GraphicsPath instance.</returns>
	public virtual GraphicsPath GetPath(NRectangleF rect)
	{
		// The base shape has no geometry and returns null. Derived shapes override this, and
		// callers must handle a null path.
		return null;
	}
	#endregion
}

#endregion
}
