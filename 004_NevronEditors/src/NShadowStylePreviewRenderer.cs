using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// Previews a shadow style: the sample shape casts the edited shadow over the checkered background.
	/// </summary>
	public class NShadowStylePreviewRenderer : NStylePreviewRenderer
	{
		public NShadowStylePreviewRenderer() : base()
		{
		}

		public override INAttribute Style
		{
			set
			{
				m_ShapeShadowStyle = (NShadowStyle)value;
			}
		}
	}
}
