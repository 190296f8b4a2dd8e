using System.Collections;
using Nevron.Dom;
using Nevron.Utility;
using Xunit;

namespace Nevron.Dom.Tests
{
	public class AttributeTests
	{
		[Fact]
		public void DottedPathsChangeProtocolAndDeepClone()
		{
			TElement e = new TElement("E");

			// lookup by dotted path, and the full name an attribute gives itself
			INAttribute hatch = e.GetAttributeByName("Fill.Hatch");
			Assert.Same(e.Fill.Hatch, hatch);
			Assert.Equal("Fill.Hatch", hatch.FullAttributeName);
			Assert.Null(e.GetAttributeByName("Fill.Nothing"));

			// changing -> changed, and a veto keeps the old value
			e.Fill.Hatch.Style = "dotted";
			Assert.Equal(new object[] { "changing Fill.Hatch.Style", "changed Fill.Hatch.Style" }, e.Log.ToArray());
			e.Veto = true;
			e.Fill.Color = "blue";
			Assert.Equal("red", e.Fill.Color);

			// a deep clone shares nothing and starts detached
			TFill clone = (TFill)e.Fill.Clone();
			Assert.NotSame(e.Fill.Hatch, clone.Hatch);
			Assert.Equal("dotted", clone.Hatch.Style);
			Assert.Null(clone.AttributeContainer);
			clone.Hatch.Style = "none";
			Assert.Equal("dotted", e.Fill.Hatch.Style);
		}

		[Fact]
		public void SetAttributeByNameReplacesANestedAttribute()
		{
			TElement e = new TElement("E");
			THatch hatch = new THatch();

			e.SetAttributeByName("Fill.Hatch", hatch);

			Assert.Same(hatch, e.Fill.Hatch);
		}

		// a node with indexed attributes: list -1 holds one hatch, list 0 another
		class TIndexed : TElement, INIndexedAttributeContainer
		{
			public readonly THatch[] Hatches = { new THatch(), new THatch() };
			public TIndexed() : base("I") { }
			public INAttribute GetAttributeByNameAt(string name, int index) { return null; }
			public NAttributeList GetAttributesAt(int index) { return new NAttributeList(Hatches[index + 1]); }
			public int GetAttributesCount() { return 1; }
		}

		[Fact]
		public void TreeAttributeEnumeratorWithoutAttributeFilterWalksIndexedAttributes()
		{
			TIndexed node = new TIndexed();
			ArrayList found = new ArrayList();

			NNodeTreeAttributeEnumerator e = new NNodeTreeAttributeEnumerator(node, TreeTraversalOrder.DepthFirstPreOrder);
			while (e.MoveNext())
				found.Add(e.Current);

			// the plain attributes (Fill and its Hatch), then the indexed ones
			Assert.Equal(new object[] { node.Fill, node.Fill.Hatch, node.Hatches[0], node.Hatches[1] }, found.ToArray());
		}
	}
}
