using System.Drawing;
using Nevron.Dom;

namespace Nevron.UI.WinForm
{
	/// <summary>
	/// Wraps an object and adds sticky functionality. 
	/// In essence, it offers a dynamic snapping mechanism.
	/// </summary>
	public class NStickyObjectWrapper : INStickyObjectWrapper
	{
		#region Construction and Destruction

		/// <summary>
		/// Constructor.
		/// </summary>
		public NStickyObjectWrapper() {
			// Starts with no options of its own, so the manager falls back to its
			// DefaultStickyOptions for this object until a caller assigns some.
			StickyOptions = null;
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="bounds"> Bounds to be used </param>
		/// <param name="instance"> Instance to wrap</param>
		public NStickyObjectWrapper( Rectangle bounds, object instance ) : this() {
			// Wrap is virtual, so a derived wrapper's override also runs during construction.
			Wrap( bounds, instance );
		}

		#endregion

		#region INStickyObjectWrapper Implementation

		/// <summary>
		/// Gets the bounds of the sticky object.
		/// </summary>
		public Rectangle	Bounds {
			get { return m_Rectangle; }
		}

		/// <summary>
		/// Gets or sets the sticky options object used for this 
		/// object before triggering inflation behavior (if any).
		/// </summary>
		public NStickyOptions StickyOptions {
			get { return m_Options; }
			set { m_Options = value; }
		}
		
		/// <summary>
		/// Gets the wrapped instance.
		/// </summary>
		public object Instance {
			get { return m_Object; }
		}

		/// <summary>
		/// Wraps an object.
		/// </summary>
		public virtual bool Wrap( Rectangle bounds, object instance ) {
			// Bounds are stored as given, with no normalization, and the hit tests read them
			// directly.
			m_Rectangle = bounds; 
			m_Object = instance;
			
			return true;
		}

		#endregion

		#region Fields

		internal Rectangle	m_Rectangle;
		internal object		m_Object;
		internal NStickyOptions		m_Options;

		#endregion
	}
}
