/*
 * Renders stroke style previews. The Style setter casts the incoming attribute to a stroke style
 * and stores it in the inherited field. Any other attribute type throws InvalidCastException.
 */
using Nevron.GraphicsCore;
using Nevron.Dom;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NStrokeStylePreviewRenderer.
	/// </summary>
	public class NStrokeStylePreviewRenderer : NStylePreviewRenderer
	{
        #region Constructors
        /// <summary>
        /// Constructor
        /// </summary>
        public NStrokeStylePreviewRenderer() : base()
        {
        }
        #endregion

        #region Overridden Methods
        public override INAttribute Style
        {
			set
			{
				this.m_ShapeStrokeStyle = (NStrokeStyle)value;
			}
        }
        #endregion
	}
}
