/*
 * Tests the sequential property storage: buckets, null values, deep clones, equality and removal.
 * They also test the numeric and date value formatters with cultures and clones, and identifiers
 * that find elements and attributes in a document, including a round trip through their text form.
 */
using System;
using System.Globalization;
using Nevron.Dom;
using Nevron.Utility;
using Xunit;

namespace Nevron.Dom.Tests
{
	public class ValueTests
	{
		[Fact]
		public void SequentialPropertyStorage()
		{
			NSequentialPropertyStorage s = new NSequentialPropertyStorage();
			Assert.True(s.IsEmpty);

			// keys 4..7 share one bucket, 9 and 100 have their own
			s.SetValue(5, "five");
			// A stored null still counts as present; the out flag below tells it apart from a key
			// that was never set.
			s.SetValue(4, null);
			s.SetValue(100, 1.5);
			s.SetValue(9, new int[] { 1, 2 });
			bool found;
			Assert.Null(s.GetValue(4, out found));
			Assert.True(found);
			// 6 falls in the same bucket as 4 and 5 but was never set, so it is not contained.
			Assert.False(s.Contains(6));
			Assert.Equal("five", s.GetValue(5));
			Assert.Equal(1.5, s.GetValue(100));

			// a clone is deep and equal until one of them changes
			NSequentialPropertyStorage c = (NSequentialPropertyStorage)s.Clone();
			// The clone copies the array rather than sharing it.
			Assert.NotSame(s.GetValue(9), c.GetValue(9));
			Assert.Equal(new int[] { 1, 2 }, c.GetValue(9));
			s.Remove(9);
			c.Remove(9);
			// With key 9 removed from both, the two storages compare equal by content.
			Assert.True(s.Equals(c));
			c.SetValue(5, "other");
			Assert.False(s.Equals(c));

			// removing one key keeps the others of its bucket
			s.Remove(4);
			Assert.False(s.Contains(4));
			Assert.Equal("five", s.GetValue(5));
			s.Clear();
			Assert.True(s.IsEmpty);
		}

		[Fact]
		public void ValueFormatters()
		{
			NNumericValueFormatter numeric = new NNumericValueFormatter("0.0");
			numeric.CultureInfo = CultureInfo.InvariantCulture;
			// "0.0" rounds 12.345 to one decimal, and an int is formatted with the same pattern,
			// giving "7.0".
			Assert.Equal("12.3", numeric.FormatValue(12.345));
			Assert.Equal("7.0", numeric.FormatValue(7));
			numeric.CultureInfo = new CultureInfo("de-DE");
			// The clone keeps the German culture, so the decimal separator is a comma.
			Assert.Equal("12,3", ((NValueFormatter)numeric.Clone()).FormatValue(12.345));

			NNumericValueFormatter percent = new NNumericValueFormatter(NumericValueFormat.Percent);
			Assert.Equal("P", percent.FormatSpecifier);

			NDateTimeValueFormatter date = new NDateTimeValueFormatter("yyyy-MM-dd");
			// Date values are passed as OLE Automation date numbers from ToOADate.
			Assert.Equal("2020-03-01", date.FormatValue(new DateTime(2020, 3, 1).ToOADate()));
			Assert.Throws<ArgumentNullException>(() => date.FormatSpecifier = null);
		}

		[Fact]
		public void IdentifiersFindTheirObjects()
		{
			TElement a1 = new TElement("A1");
			TElement a = new TElement("A", new TElement("A0"), a1);
			TDocument doc = new TDocument(a);

			// The element id survives a round trip through text and finds A1 again.
			NIdentifier element = NIdentifier.FromString(new NElementIdentifier(a1.Id).ToString());
			Assert.Same(a1, element.FindInDocument(doc));

			NIdentifier attribute = NIdentifier.FromString(new NElementAttributeIdentifier(a1.Id, "Fill.Hatch").ToString());
			Assert.Equal(IdentifierType.Attribute, attribute.Type);
			Assert.Same(a1.Fill.Hatch, attribute.FindInDocument(doc));

			NHierarchicalIdentifier path = new NHierarchicalIdentifier(a1);
			// The path records child indexes from the document down: A is child 0 of the document
			// and A1 is child 1 of A.
			Assert.Equal(new[] { 0, 1 }, path.Indices);
			Assert.Same(a1, path.FindInDocument(doc));
		}

		[Fact]
		public void HierarchicalIdentifierReadsBackFromItsText()
		{
			NHierarchicalIdentifier path = new NHierarchicalIdentifier(new[] { 0, 1 });

			NIdentifier read = NIdentifier.FromString(path.ToString());

			Assert.IsType<NHierarchicalIdentifier>(read);
			// CompareTo returns 0 when the path read back from text equals the original.
			Assert.Equal(0, path.CompareTo(read));
		}
	}
}
