namespace Nevron.UI.WinForm
{
	using System;
	using System.Collections;
	using System.Drawing;
	using System.Windows.Forms;

	/// <summary>
	/// Implements sticky behavior for the given ObjectWrappers.
	/// </summary>
	public class NStickyObjectManager 
	{
		#region Construction

		/// <summary>
		/// Constructor.
		/// </summary>
		public NStickyObjectManager()
		{
		}

		#endregion

		#region Sticky Functionality

		/// <summary>
		/// Initializes the sticky manager.
		/// </summary>
		/// <param name="objects">Objects.</param>
		/// <param name="hint">Sticky hint (Size, Move, or None).</param>
		public virtual void BeginTrack(INStickyObjectWrapper[] objects, StickHint hint)
		{
			// A null array leaves the previous tracking state untouched, including Tracking.
			if(objects == null)		
				return;

			m_ObjectWrapperArray = objects;
			m_Tracking = true;
			m_StickedEdges = Edges.None;
			m_ModifiedEdges = Edges.None;
			m_StickedSize = Size.Empty;
			m_StickHint = hint;
		}

		/// <summary>
		/// Uninitializes the sticky manager.
		/// </summary>
		public virtual void EndTrack()
		{
			m_Tracking = false;
			m_InstanceToSkip = null;
			m_ObjectWrapperArray = null;
			m_StickHint = Nevron.UI.WinForm.StickHint.None;
			m_StickedEdges = Edges.None;
			m_ModifiedEdges = Edges.None;
			m_StickedSize = Size.Empty;
		}
			
		/// <summary>
		/// Gets the sticky bounds.
		/// </summary>
		/// <param name="instanceToSkip">Instance to skip.</param>
		/// <param name="proposedBounds">Proposed bounds.</param>
		/// <returns>Result rectangle.</returns>
		public Rectangle GetBounds(object instanceToSkip, Rectangle proposedBounds)
		{
			if(!m_Tracking || m_StickHint == StickHint.None)
				return proposedBounds;
			
			// Remembered so that GetBoundsCore ignores the wrapper of the object being dragged and
			// does not snap to itself.
			m_InstanceToSkip = instanceToSkip;
			return GetBoundsCore(proposedBounds);
		}

		/// <summary>
		/// Implements the sticky logic.
		/// </summary>
		/// <param name="proposed">Proposed bounds.</param>
		/// <returns>Rectangle.</returns>
		protected virtual Rectangle GetBoundsCore(Rectangle proposed)
		{
			int  wrapperCount = m_ObjectWrapperArray.Length;
			INStickyObjectWrapper wrapper;
			NStickyOptions options;
			Rectangle testRect = Rectangle.Empty;
			ArrayList stickers = new ArrayList();
			NStickyEdgePair pair = null;

			// Both masks are rebuilt on each call, so an edge only counts as snapped for the
			// current proposed bounds.
			m_StickedEdges = Edges.None;
			m_ModifiedEdges = Edges.None;

			
			// iterate through the wrappers
			for(int i = 0; i < wrapperCount; i++)
			{
				wrapper = m_ObjectWrapperArray[i];
				
				if(wrapper == null)
					continue;
				
				// Compared by reference, and a null instance is never skipped.
				if(wrapper.Instance != null && wrapper.Instance == m_InstanceToSkip)
					continue;
				
				testRect = wrapper.Bounds;
				options = GetStickyOptions( wrapper );

				// HitTestEdge reads the tolerance from this field, so it must be set before any
				// edge of this wrapper is tested.
				m_CurrentStickyInflate = options.m_StickyInflate;
				
				
				// hit test each edge
				if( ( options.m_StickyEdges & Edges.Left ) == Edges.Left &&
					( m_ModifiedEdges & Edges.Left ) == 0 )
				{
					pair = HitTestEdge(testRect, Edges.Left, proposed);
					
					if( !pair.IsEmpty() )
					{
						stickers.Add( pair );
						
						m_StickedEdges |= Edges.Left;
						// The pair keeps the target rectangle so ApplyStickyEdges can take its
						// coordinates later.
						pair.Sticky = testRect;
					}
				}
				
				if( ( options.m_StickyEdges & Edges.Top ) == Edges.Top &&
					( m_ModifiedEdges & Edges.Top ) == 0 )
				{
					pair = HitTestEdge(testRect, Edges.Top, proposed);
					
					if( !pair.IsEmpty() )
					{
						stickers.Add( pair );

						m_StickedEdges |= Edges.Top;
						pair.Sticky = testRect;
					}
				}

				if( ( options.m_StickyEdges & Edges.Bottom ) == Edges.Bottom &&
					( m_ModifiedEdges & Edges.Bottom ) == 0 )
				{
					pair = HitTestEdge(testRect, Edges.Bottom, proposed);
					
					if( !pair.IsEmpty() )
					{
						stickers.Add( pair );
						
						m_StickedEdges |= Edges.Bottom;
						pair.Sticky = testRect;
					}
				}

				if( ( options.m_StickyEdges & Edges.Right ) == Edges.Right &&
					( m_ModifiedEdges & Edges.Right ) == 0 )
				{
					pair = HitTestEdge(testRect, Edges.Right, proposed);
					
					if( !pair.IsEmpty() )
					{
						stickers.Add( pair );
						
						m_StickedEdges |= Edges.Right;
						pair.Sticky = testRect;
					}
				}
			}

			// apply sticky edges
			if(stickers.Count > 0)
				ApplyStickyEdges(stickers, ref proposed);


			return proposed;
		}
		
		/// <summary>
		/// Gets the sticky options for the given object wrapper.
		/// </summary>
		/// <param name="wrapper">Object wrapper.</param>
		/// <returns>Sticky options.</returns>
		protected virtual NStickyOptions GetStickyOptions(INStickyObjectWrapper wrapper)
		{			
			NStickyOptions options = wrapper.StickyOptions;
			
			if( options != null )
				return options;

			return m_StickyOptions;
		}

		/// <summary>
		/// Determines if an edge should be sticked.
		/// </summary>
		/// <param name="sticky">Sticky object's rectangle.</param>
		/// <param name="edge">Edge to be hit tested.</param>
		/// <param name="proposed">Proposed bounds.</param>
		protected virtual NStickyEdgePair HitTestEdge( Rectangle sticky, Edges edge, Rectangle proposed )
		{
			NStickyEdgePair pair = new NStickyEdgePair();

			switch (edge)
			{
				case Edges.Left:
					
					// The ranges only overlap vertically when the two rectangles are within the
					// inflate distance of each other, so a far-off object never attracts.
					if( proposed.Bottom >= sticky.Top - m_CurrentStickyInflate &&
						proposed.Top <= sticky.Bottom + m_CurrentStickyInflate )
					{
						// The test is strict on both sides: with inflate 20 and a target left edge
						// at 100, a proposed left edge from 81 to 119 snaps, but 80 and 120 do
						// not.
						if( proposed.Left > sticky.Left - m_CurrentStickyInflate &&
							proposed.Left < sticky.Left + m_CurrentStickyInflate )
						{
							pair.StickyEdge = Edges.Left;
							pair.StickToEdge = Edges.Left;
							
							m_ModifiedEdges |= Edges.Left;
						}
						else if( proposed.Right > sticky.Left - m_CurrentStickyInflate && 
							proposed.Right < sticky.Left + m_CurrentStickyInflate)
						{
							pair.StickyEdge = Edges.Right;
							pair.StickToEdge = Edges.Left;
							
							m_ModifiedEdges |= Edges.Right;
						}
						
					}
					break;
				
				case Edges.Top:
					
					if( proposed.Right >= sticky.Left - m_CurrentStickyInflate &&
						proposed.Left <= sticky.Right + m_CurrentStickyInflate )
					{
						if( proposed.Top > sticky.Top - m_CurrentStickyInflate && 
							proposed.Top < sticky.Top + m_CurrentStickyInflate )
						{
							pair.StickyEdge = Edges.Top;
							pair.StickToEdge = Edges.Top;
							
							m_ModifiedEdges |= Edges.Top;
						}
						else if( proposed.Bottom > sticky.Top - m_CurrentStickyInflate && 
							proposed.Bottom < sticky.Top + m_CurrentStickyInflate )
						{
							pair.StickyEdge = Edges.Bottom;
							pair.StickToEdge = Edges.Top;
							
							m_ModifiedEdges |= Edges.Bottom;
						}
					}
					break;
				
				case Edges.Bottom:
					
					if( proposed.Right >= sticky.Left - m_CurrentStickyInflate &&
						proposed.Left <= sticky.Right + m_CurrentStickyInflate )
					{
						// A proposed top edge near the target's bottom edge means the object is
						// placed just below the target.
						if( proposed.Top > sticky.Bottom - m_CurrentStickyInflate && 
							proposed.Top < sticky.Bottom + m_CurrentStickyInflate )
						{
							pair.StickyEdge = Edges.Top;
							pair.StickToEdge = Edges.Bottom;
							
							m_ModifiedEdges |= Edges.Top;
						}
						else if( proposed.Bottom > sticky.Bottom - m_CurrentStickyInflate && 
							proposed.Bottom < sticky.Bottom + m_CurrentStickyInflate )
						{
							pair.StickyEdge = Edges.Bottom;
							pair.StickToEdge = Edges.Bottom;
							
							m_ModifiedEdges |= Edges.Bottom;
						}
					}
					break;
				
				case Edges.Right:
					
					if( proposed.Bottom >= sticky.Top - m_CurrentStickyInflate &&
						proposed.Top <= sticky.Bottom + m_CurrentStickyInflate )
					{
						if( proposed.Left > sticky.Right - m_CurrentStickyInflate && 
							proposed.Left < sticky.Right + m_CurrentStickyInflate )
						{
							pair.StickyEdge = Edges.Left;
							pair.StickToEdge = Edges.Right;
							
							m_ModifiedEdges |= Edges.Left;
						}
						else if( proposed.Right > sticky.Right - m_CurrentStickyInflate && 
							proposed.Right < sticky.Right + m_CurrentStickyInflate )
						{
							pair.StickyEdge = Edges.Right;
							pair.StickToEdge = Edges.Right;
							
							m_ModifiedEdges |= Edges.Right;
						}
					}
					break;
			}

			return pair;
		}

		/// <summary>
		/// Applies the sticky edges.
		/// </summary>
		/// <param name="stickyPairs">StickEdgePair array.</param>
		/// <param name="proposed">Proposed rectangle.</param>
		protected virtual void ApplyStickyEdges(ArrayList stickyPairs, ref Rectangle proposed)
		{
			// Pairs are applied in the order they were found. A later pair acting on the same axis
			// overwrites an earlier one.
			int count = stickyPairs.Count;
			NStickyEdgePair pair;
			Rectangle sticky;
			Rectangle result = proposed;

			for(int i = 0; i < count; i++)
			{
				pair = (NStickyEdgePair)stickyPairs[i];
				sticky = pair.Sticky;

				switch (pair.StickyEdge)
				{
					case Edges.Left:
						
						switch (pair.StickToEdge)
						{
							case Edges.Left:
								// A left-edge snap moves the rectangle and keeps its width, during
								// both moving and resizing.
								result.X = sticky.X;
								break;
							case Edges.Right:
								result.X = sticky.Right;
								break;
						}
						break;
					
					case Edges.Right:
						
						switch (pair.StickToEdge)
						{
							case Edges.Left:
							
								// When resizing with both vertical edges snapped, the width is
								// stretched so the left edge stays put. Example: left 10 already
								// snapped, right 195 near target edge 200, width grows by 5.
								if( (m_ModifiedEdges & Edges.Left) == Edges.Left && 
									m_StickHint == StickHint.Size)
								{
									result.Width += sticky.Left - proposed.Right;
								}
								else
								{
									// Otherwise the whole rectangle is shifted so that its right
									// edge meets the target edge and the width is unchanged.
									result.X = sticky.Left - result.Width;
								}
							
							
								break;
							
							case Edges.Right:
								
								if( (m_ModifiedEdges & Edges.Left) == Edges.Left && 
									m_StickHint == StickHint.Size)
								{
									result.Width += sticky.Right - proposed.Right;
								}
								else
								{
									result.X = sticky.Right - result.Width;
								}

								break;
						}
						break;
					
					case Edges.Top:
						
						switch (pair.StickToEdge)
						{
							case Edges.Top:
								result.Y = sticky.Y;
								break;

							case Edges.Bottom:
								result.Y = sticky.Bottom;
								break;
						}
						break;

						
					case Edges.Bottom:
						
						switch (pair.StickToEdge)
						{
							case Edges.Top:

								if( (m_ModifiedEdges & Edges.Top) == Edges.Top && 
									m_StickHint == StickHint.Size)
								{
									// The vertical counterpart: when resizing with the top edge
									// also snapped, the height grows or shrinks so the bottom
									// meets the target.
									result.Height += sticky.Top - proposed.Bottom;
								}
								else
								{
									result.Y = sticky.Y - result.Height;
								}

								break;

							case Edges.Bottom:
							
								if( (m_ModifiedEdges & Edges.Top) == Edges.Top && 
									m_StickHint == StickHint.Size)
								{
									result.Height += sticky.Bottom - proposed.Bottom;
								}
								else
								{
									result.Y = sticky.Bottom - result.Height;
								}

								break;
						}
						break;
				}
			}

			// Holds how far the origin was pulled, as proposed minus result. Example: X 95 snapped
			// to 100 gives -5. Size changes are not included.
			m_StickedSize = new Size(proposed.X - result.X, proposed.Y - result.Y);
			proposed = result;
		}

		#endregion

		#region Properties

		public Edges StickedEdges
		{
			get
			{
				return m_StickedEdges;
			}
		}

		public Edges ModifiedEdges
		{
			get
			{
				return m_ModifiedEdges;
			}
		}

		public StickHint StickHint
		{
			get
			{
				return m_StickHint;
			}
		}
		
		public Size StickedSize
		{
			get
			{
				return m_StickedSize;
			}
		}
 
		public bool Tracking
		{
			get
			{
				return m_Tracking;
			}
		}

		public NStickyOptions DefaultStickyOptions
		{
			get 
			{ 
				return m_StickyOptions; 
			}
			set 
			{ 
				// Null is refused because GetStickyOptions returns this value for every wrapper
				// without options, and GetBoundsCore reads it without checking.
				if(value == null)
					throw new ArgumentNullException("DefaultStickyOptions");

				m_StickyOptions = value; 
			}
		}

		#endregion

		#region Fields
	
		[ NonSerialized ] internal bool			m_Tracking = false;

		[ NonSerialized ] internal Edges		m_ModifiedEdges;
		[ NonSerialized ] internal Edges		m_StickedEdges;
		[ NonSerialized ] internal StickHint	m_StickHint;
		[ NonSerialized ] internal Size			m_StickedSize;

		[ NonSerialized ] internal object		m_InstanceToSkip = null;

		[ NonSerialized ] internal INStickyObjectWrapper[] m_ObjectWrapperArray = null;

		[ NonSerialized ] internal int			m_CurrentStickyInflate;
		/// <summary>
		/// Each manager gets its own instance, since Default always creates a new one.
		/// </summary>
		[ NonSerialized ] internal NStickyOptions	m_StickyOptions = NStickyOptions.Default;

		#endregion
	}
}
