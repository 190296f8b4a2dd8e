using System.Drawing.Drawing2D;
using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;


namespace Nevron.UI
{
    /// <summary>
    /// This interfaces extends <see cref="IN2DShape"/> by defining methods for working
    /// with <see cref="GraphicsPath"/>.
    /// </summary>
    public interface INUIShape : IN2DShape
    {
        #region Methods
        /// <summary>
        /// Gets a graphics path for the shape. The path represents the Outline of the shape, not it's
        /// entire body area.
        /// </summary>
        GraphicsPath GetPath(NRectangleF rect);
        #endregion
    }
}
