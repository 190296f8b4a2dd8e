namespace Nevron.UI.WinForm
{
	using System.Drawing;

	/// <summary>
	/// Describes what kind of sticky behavior should be performed.
	/// </summary>
	public class NStickyEdgePair 
	{
		#region Construction

		/// <summary>
		/// Default constructor.
		/// </summary>
		public NStickyEdgePair()
		{
			// Both edges start as None, so a pair that HitTestEdge never fills in reports IsEmpty.
			StickyEdge = Edges.None;
			StickToEdge = Edges.None;
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Determines if the sticky behavior should be executed.
		/// </summary>
		public bool IsEmpty()
		{
			// A pair is only applied once both the moving edge and the target edge are set.
			// Missing either one means empty.
			return ( StickyEdge == Edges.None || StickToEdge == Edges.None );
		}

		#endregion

		#region Fields

		/// <summary>
		/// Gets or sets the sticky edge.
		/// </summary>
		public Edges StickyEdge;

		/// <summary>
		/// Gets or sets the edge to stick to.
		/// </summary>
		public Edges StickToEdge;

		/// <summary>
		/// Gets or sets the sticky object's rectangle.
		/// </summary>
		public Rectangle Sticky;

		/// <summary>
		/// The proposed rectangle.
		/// </summary>
		public Rectangle Proposed;

		#endregion
	}
}
