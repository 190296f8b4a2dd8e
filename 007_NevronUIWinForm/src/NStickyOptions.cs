using System;
using System.ComponentModel;

namespace Nevron.UI.WinForm
{
	/// <summary>
	/// The sticky boolean options determine the sticky behavior of objects depending on their position.
	/// </summary>
	[Serializable]
	[TypeConverterAttribute(typeof(ExpandableObjectConverter))]
	public class NStickyOptions : NDisposableObject
	{
		#region Construction

		/// <summary>
		/// Constructor.
		/// </summary>
		public NStickyOptions() {
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets the maximum value of the sticky inflate.
		/// </summary>
		protected virtual int MaxStickyInflate{
			// Upper clamp for StickyInflate; derived options can raise or lower it by overriding.
			get { return 30; }
		}

		#endregion

		#region Method Overrides

		/// <summary>
		/// Initializes default values.
		/// </summary>
		protected override void InitializeDefault() {
			base.InitializeDefault();

			// Defaults: every edge attracts within 20 pixels of it.
			m_StickyInflate = 20;
			m_StickyEdges = Edges.All;
		}
		
		#endregion

		/// <summary>
		/// Edges to be hit tested.
		/// </summary>
		[ DefaultValue( Edges.All ), Description( "Gets or sets the edges which will be hittested." ) ]
		public Edges				StickyEdges {
			get {
				return m_StickyEdges;
			}
			
			set {
				m_StickyEdges = value;
			}
		}

		/// <summary>
		/// Inflate around the edges.
		/// </summary>
		[ Description( "Gets or sets the inflate (in pixels) around sticky edges." ) ]
		[ DefaultValue( 20 ) ]
		public int					StickyInflate {
			get {
				return m_StickyInflate;
			}
			
			set {
				// Clamps into [0, MaxStickyInflate]: with the base limit, -5 becomes 0 and 45
				// becomes 30.
				value = Math.Max( 0, value );
				value = Math.Min( MaxStickyInflate, value );
				
				m_StickyInflate = value;
			}
		}
		
		/// <summary>
		/// Returns the default NStickyOptions object.
		/// </summary>
		public static NStickyOptions Default
		{
			get 
			{
				// Returns a new instance on each call, so changing the result never alters another
				// caller's defaults.
				return new NStickyOptions();
			}
		}

		#region Fields

		internal int			m_StickyInflate;
		internal Edges			m_StickyEdges;
		
		#endregion

	}
}
