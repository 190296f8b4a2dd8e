using Nevron.GraphicsCore;
using Nevron.Grid;
using Xunit;

// Mono's loader races when test classes start side by side in xunit's test domain (a crash or "Method
// has zero rva" now and then), so the tests of this assembly run one after another.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Nevron.Grid.Tests
{
	public class GridRulesTests
	{
		[Fact]
		public void RangeIntersectGivesTheOverlap()
		{
			NRange range = new NRange(0, 0, 4, 4);
			NRectangle r = range.Intersect(new NRectangle(2, 1, 5, 2));
			Assert.Equal(new NRectangle(2, 1, 2, 2), r);
			Assert.Equal(0, range.Intersect(new NRectangle(10, 10, 1, 1)).Width);
		}

		[Fact]
		public void SizeTableWithDefaultsScalesByOne()
		{
			IndexedSizeTable columns = new IndexedSizeTable(20, false);
			columns.SetValueAt(1, 50);
			Assert.Equal(20f, columns.GetScaledValueAt(0));
			Assert.Equal(70f, columns.GetScaledOffsetFromIndex(2));
			// offsets inside the wide column, and past it in default-sized columns
			Assert.Equal(1, columns.GetIndexFromOffset(45));
			Assert.Equal(3, columns.GetIndexFromOffset(95));
			columns.m_fScale = 2;
			Assert.Equal(1, columns.GetIndexFromOffset(90));
		}

		[Fact]
		public void MergedRangeHasOneMasterCell()
		{
			MergeCellCollection merged = new MergeCellCollection();
			merged.AddMergeCell(new NRange(1, 1, 2, 2));
			Assert.Equal(CellType.Master, merged.GetCellType(1, 1));
			Assert.Equal(CellType.Slave, merged.GetCellType(2, 2));
			Assert.Equal(CellType.Single, merged.GetCellType(0, 0));

			// the newest range decides where ranges overlap
			merged.AddMergeCell(new NRange(0, 0, 4, 4));
			Assert.Equal(CellType.Slave, merged.GetCellType(1, 1));
			Assert.Equal(CellType.Master, merged.GetCellType(0, 0));
		}

		// A new merge replaces the merges inside it and keeps the one around it.
		[Fact]
		public void MergeReplacesOnlyTheRangesInsideIt()
		{
			MergeCellCollection merged = new MergeCellCollection();
			merged.AddMergeCell(new NRange(0, 0, 4, 4));
			merged.AddMergeCell(new NRange(1, 1, 2, 2));
			Assert.Equal(CellType.Master, merged.GetCellType(0, 0));

			merged.AddMergeCell(new NRange(0, 0, 6, 6));
			Assert.Single(merged);
		}
	}
}
