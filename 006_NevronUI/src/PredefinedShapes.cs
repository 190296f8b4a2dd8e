/*
 * Keeps one registry for the whole process, mapping integer keys to shared shape instances. The
 * static constructor registers 16 of the 22 enum keys. RingSegment, Triangle and the four callout
 * keys have no entry until RegisterShape adds one, and GetShape returns null for them until then.
 * Registering an existing key replaces its shape, so built-in entries can be overridden. Every
 * GetShape call with the same key returns the same object.
 */
using System;
using System.Collections;
using Nevron.GraphicsCore.Shapes;

namespace Nevron.UI
{
	/// <summary>
	/// Class providing keys to the predefined static shapes
	/// </summary>
	public sealed class PredefinedShapes
	{
		#region Enums

		/// <summary>
		/// Enum providing keys to the built in shapes
		/// </summary>
		public enum Shapes
		{
			/// <summary>
			/// The members are numbered implicitly from 0 in declaration order, so Rectangle is 0
			/// and RoundedRect is 21. Inserting a member shifts the key of every member after it.
			/// </summary>
			Rectangle,
			SmoothEdgeRect,
			CutEdgeRect,
			CutEdgeBar,
			Pentagram,
			Arrow,
			Cross,
			DiagonalCross,
			Diamond,
			Ellipse,
			IntersectedTriangle,
			InvertedTriangle,
			Pie,
			RingSegment,
			Triangle,
			CutEdgeRectCallout,
			OvalCallout,
			RectangleCallout,
			SmoothEdgeRectCallout,
			OnePixelRoundedRect,
			TwoPixelRoundedRect,
			RoundedRect
		}

		#endregion

		///////////////////////////////////////////////////////////////////////
		#region Fields

		internal static Hashtable m_arrShapes;

		#endregion

		///////////////////////////////////////////////////////////////////////
		#region Constructors
		
		/// <summary>
		/// Static constructor that initializes the shapes hashtable
		/// </summary>
		static PredefinedShapes()
		{
			// The table must exist before the RegisterShape calls below, because RegisterShape
			// reads and writes it directly.
			m_arrShapes = new Hashtable();

			 // The Rectangle key gets a NUIRectangleShape, whose constructor sets its edges to
			 // All.
			 RegisterShape((int)Shapes.Rectangle, new NUIRectangleShape());
			 RegisterShape((int)Shapes.CutEdgeRect, new NCutEdgeRectShape());
			 RegisterShape((int)Shapes.SmoothEdgeRect, new NSmoothEdgeRectShape());
			 RegisterShape((int)Shapes.CutEdgeBar, new NCutEdgeBarShape());
			 RegisterShape((int)Shapes.Pentagram, new NPentagramShape());
			 RegisterShape((int)Shapes.Arrow, new NArrowShape());
			 RegisterShape((int)Shapes.Cross, new NCrossShape());
			 RegisterShape((int)Shapes.DiagonalCross, new NDiagonalCrossShape());
			 RegisterShape((int)Shapes.Diamond, new NDiamondShape());
			 RegisterShape((int)Shapes.IntersectedTriangle, new NIntersectedTriangleShape());
			 RegisterShape((int)Shapes.InvertedTriangle, new NInvertedTriangleShape());
			 RegisterShape((int)Shapes.Pie, new NPieShape());
			 RegisterShape((int)Shapes.Ellipse, new NEllipseShape());
			 RegisterShape((int)Shapes.OnePixelRoundedRect, new NOnePixelRoundedRect());
			 RegisterShape((int)Shapes.TwoPixelRoundedRect, new NTwoPixelRoundedRect());
			 RegisterShape((int)Shapes.RoundedRect, new NRoundedRectShape());
		}

		#endregion

		#region Public Static Methods

		/// <summary>
		/// Registers a shape under a given id
		/// </summary>
		public static void RegisterShape(int key, IN2DShape shape)
		{
			// Any int is accepted as a key, not only enum values, and a duplicate key overwrites
			// the earlier shape.
			if(m_arrShapes.ContainsKey(key))
				m_arrShapes[key] = shape;
			else
				m_arrShapes.Add(key, shape);
		}
		/// <summary>
		/// Retreives a shape registered with the specified key
		/// </summary>
		public static IN2DShape GetShape(int key)
		{
			// An unknown key returns null instead of throwing.
			if(!m_arrShapes.ContainsKey(key))
				return null;

			return (IN2DShape)m_arrShapes[key];
		}

		#endregion
	}
}
