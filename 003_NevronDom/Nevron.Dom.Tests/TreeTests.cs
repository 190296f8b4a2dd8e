/*
 * Tests node trees built from TElement. They cover pre-order, post-order and breadth-first
 * enumeration, forward and reverse, with depth limits and filters, and child-only enumeration.
 * They also cover reordering and removal, next and previous node, how InsertChild handles
 * out-of-range indexes, and Current outside the range of an enumeration.
 */
using System.Collections;
using System.Collections.Generic;
using Nevron.Dom;
using Nevron.Utility;
using Xunit;

// Mono's loader races when test classes start side by side in xunit's test domain (a crash or "Method
// has zero rva" now and then), so the tests of this assembly run one after another.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Nevron.Dom.Tests
{
	public class TreeTests
	{
		// R > [A > [A1, A2], B]
		static TElement Tree(out TElement a, out TElement a1, out TElement b)
		{
			a1 = new TElement("A1");
			a = new TElement("A", a1, new TElement("A2"));
			b = new TElement("B");
			return new TElement("R", a, b);
		}

		/// <summary>
		/// Joins the names of the enumerated items with commas; every item must be a TElement or
		/// the cast throws.
		/// </summary>
		static string Names(IEnumerator e)
		{
			List<string> names = new List<string>();
			while (e.MoveNext())
				names.Add(((TElement)e.Current).Name);
			return string.Join(",", names);
		}

		class NameFilter : INFilter
		{
			readonly string m_Prefix;
			public NameFilter(string prefix) { m_Prefix = prefix; }
			/// <summary>
			/// Keeps elements whose name starts with the prefix; it casts each object to TElement.
			/// </summary>
			public bool Filter(object obj) { return ((TElement)obj).Name.StartsWith(m_Prefix); }
		}

		[Fact]
		public void BuildsReordersAndEnumeratesTrees()
		{
			TElement a, a1, b;
			TElement r = Tree(out a, out a1, out b);

			Assert.Same(a, a1.ParentNode);
			Assert.Same(r, a1.RootNode);
			Assert.Equal("R,A,A1,A2,B", Names(new NNodeTreeEnumerator(r, TreeTraversalOrder.DepthFirstPreOrder)));
			Assert.Equal("A1,A2,A,B,R", Names(new NNodeTreeEnumerator(r, TreeTraversalOrder.DepthFirstPostOrder)));
			Assert.Equal("R,A,B,A1,A2", Names(new NNodeTreeEnumerator(r, TreeTraversalOrder.BreadthFirst)));
			// Depth 1 stops at R's children, so A1 and A2 are left out.
			Assert.Equal("R,A,B", Names(new NNodeTreeEnumerator(r, null, 1, TreeTraversalOrder.BreadthFirst)));
			// R fails the "A" filter yet its subtree is still walked, so the filter drops single
			// nodes and does not cut off branches.
			Assert.Equal("A,A1,A2", Names(new NNodeTreeEnumerator(r, new NameFilter("A"), -1, TreeTraversalOrder.DepthFirstPreOrder)));
			// The reverse enumerators visit children last to first. For this tree, reverse
			// pre-order and reverse breadth-first give the same sequence: R, then B and A, then
			// A's children A2 and A1.
			Assert.Equal("R,B,A,A2,A1", Names(new NReverseNodeTreeEnumerator(r, TreeTraversalOrder.DepthFirstPreOrder)));
			Assert.Equal("R,B,A,A2,A1", Names(new NReverseNodeTreeEnumerator(r, TreeTraversalOrder.BreadthFirst)));
			Assert.Equal("B,A2,A1,A,R", Names(new NReverseNodeTreeEnumerator(r, TreeTraversalOrder.DepthFirstPostOrder)));

			// children only, with and without a filter
			Assert.Equal("A,B", Names(r.GetEnumerator()));
			Assert.Equal("B", Names(new NNodeEnumerator(r, new NameFilter("B"))));

			// reorder and remove
			Assert.Equal(0, r.SetChildIndex(a, 1));
			Assert.Equal("B,A", Names(r.GetEnumerator()));
			r.RemoveChild(b);
			Assert.Null(b.ParentNode);
			// Once B is removed, R's unlimited-depth descendants are A, A1 and A2.
			Assert.Equal(3, r.DescendantsCount(null, -1));
			Assert.Same(a1, NNodeTree.NextNode(a));
		}

		[Fact]
		public void PrevNodeOfAFirstChildIsItsParent()
		{
			TElement a, a1, b;
			TElement r = Tree(out a, out a1, out b);

			// In pre-order, the node before a first child is its parent, the node before B is the
			// last descendant of its previous sibling A, and the root has no previous node.
			Assert.Same(a, NNodeTree.PrevNode(a1));
			Assert.Same(r, NNodeTree.PrevNode(a));
			Assert.Equal("A2", ((TElement)NNodeTree.PrevNode(b)).Name);
			Assert.Null(NNodeTree.PrevNode(r));
		}

		[Fact]
		public void InsertChildAtMinusOneOrPastTheEndAppends()
		{
			TElement r = new TElement("R", new TElement("A"));

			// -1 and 99 both append and 0 puts Z in front: A → A,B → A,B,C → Z,A,B,C.
			r.InsertChild(-1, new TElement("B"));
			r.InsertChild(99, new TElement("C"));
			r.InsertChild(0, new TElement("Z"));

			Assert.Equal("Z,A,B,C", Names(r.GetEnumerator()));
		}

		[Fact]
		public void NodeEnumeratorCurrentOutsideTheRangeThrows()
		{
			NNodeEnumerator e = new NNodeEnumerator(new TElement("R", new TElement("A")), null);

			// Current throws before the first MoveNext and again once MoveNext has returned false;
			// Reset starts the walk over.
			Assert.Throws<System.InvalidOperationException>(() => e.Current);
			Assert.True(e.MoveNext());
			Assert.False(e.MoveNext());
			Assert.Throws<System.InvalidOperationException>(() => e.Current);
			e.Reset();
			Assert.True(e.MoveNext());
		}
	}
}
