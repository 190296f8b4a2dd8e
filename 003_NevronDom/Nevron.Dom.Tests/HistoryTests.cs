/*
 * Tests drive THistory through a TDocument that holds the element under test. They cover attribute
 * setters, element property and field snapshots, actions, whole-attribute snapshots, child insert,
 * reorder and remove, transactions, the undo-level cap and an operation that throws during undo.
 * Each test makes changes and then checks what Undo, Redo, Commit or Rollback returns and
 * restores.
 */
using System;
using Nevron.Dom;
using Xunit;

namespace Nevron.Dom.Tests
{
	public class HistoryTests
	{
		[Fact]
		public void RecordsUndoesAndRedoesChanges()
		{
			TElement e = new TElement("E");
			// Making e a child of the document is what the next asserts depend on: a plain
			// attribute setter on e is expected to leave an undo step with no explicit record
			// call.
			TDocument doc = new TDocument(e);
			THistory h = doc.History;

			// attribute property
			e.Fill.Color = "blue";
			Assert.True(h.Undo());
			Assert.Equal("red", e.Fill.Color);
			Assert.True(h.Redo());
			Assert.Equal("blue", e.Fill.Color);

			// element property and element fields
			h.RecordElementPropertyChange("name", e, "Name");
			// The record call comes before the assignment, so the stored value is the old name
			// "E"; the two undos below run in reverse order, Size first and then Name.
			e.Name = "F";
			h.RecordElementStateChange("size", e, new[] { "Size" }, null);
			e.Size = 5;
			Assert.True(h.Undo());
			Assert.True(h.Undo());
			Assert.Equal(0, e.Size);
			Assert.Equal("E", e.Name);

			// action
			h.RecordElementAction("poke", e);
			// Undoing an action step calls back into e's OnHistoryAction, which appends "action
			// poke" to e.Log.
			Assert.True(h.Undo());
			Assert.Equal("action poke", e.Log[e.Log.Count - 1]);

			// attribute state (whole snapshot)
			h.RecordAttributeStateChange("state", e, "Fill", null);
			// The snapshot above holds Color "blue". With the service paused, the "green" setter
			// is expected to add no step of its own, so the single undo restores the snapshot.
			h.Pause();
			e.Fill.Color = "green";
			h.Resume();
			Assert.True(h.Undo());
			Assert.Equal("blue", e.Fill.Color);

			// insert, set index, remove
			TElement f = new TElement("F");
			doc.AddChild(f);
			Assert.Same(f, doc.GetElementFromUniqueId(f.UniqueId));
			// After AddChild the children are [E, F]; this moves F to the front, [F, E], and
			// RemoveChild then leaves [E]. The three undos unwind in reverse: F returns at index
			// 0, then goes back to index 1, then the insert is undone and one child remains.
			doc.SetChildIndex(f, 0);
			doc.RemoveChild(f);
			Assert.True(h.Undo());
			Assert.Equal(2, doc.ChildrenCount(null));
			Assert.Equal("F", ((TElement)doc.GetChildAt(0)).Name);
			Assert.True(h.Undo());
			Assert.Equal("F", ((TElement)doc.GetChildAt(1)).Name);
			Assert.True(h.Undo());
			Assert.Equal(1, doc.ChildrenCount(null));
			Assert.True(h.Redo());
			// The redo puts back an element with F's unique id, which matches TElement.Clone
			// keeping UniqueId.
			Assert.Equal(f.UniqueId, ((TElement)doc.GetChildAt(1)).UniqueId);
		}

		[Fact]
		public void TransactionsCommitAsOneStepAndRollBack()
		{
			TElement e = new TElement("E");
			THistory h = new TDocument(e).History;

			h.StartTransaction("two");
			e.Fill.Color = "blue";
			e.Fill.Hatch.Style = "dotted";
			// While the transaction is open, the changes are not yet separate undo steps.
			Assert.False(h.CanUndo());
			// Commit pushes both changes as one step, so a single undo reverts Color and Style
			// together.
			Assert.True(h.Commit());
			Assert.Single(h.UndoStack);
			Assert.True(h.Undo());
			Assert.Equal("red", e.Fill.Color);
			Assert.Equal("solid", e.Fill.Hatch.Style);

			h.StartTransaction("dropped");
			e.Fill.Color = "green";
			// Rollback reverts the uncommitted change and adds nothing to the stack. A later
			// Commit with no open transaction throws.
			h.Rollback();
			Assert.Equal("red", e.Fill.Color);
			Assert.Empty(h.UndoStack);
			Assert.Throws<InvalidOperationException>(() => h.Commit());
		}

		[Fact]
		public void NestedAttributeStaysAttachedAfterAWholeStateUndo()
		{
			TElement e = new TElement("E");
			THistory h = new TDocument(e).History;
			h.RecordAttributeStateChange("state", e, "Fill", null);
			Assert.True(h.Undo());

			// After a whole-snapshot undo of Fill, the restored hatch must still resolve its full
			// name and still report changes to e and to the history.
			Assert.Equal("Fill.Hatch", e.Fill.Hatch.FullAttributeName);
			e.Fill.Hatch.Style = "dotted";
			Assert.Equal("changed Fill.Hatch.Style", e.Log[e.Log.Count - 1]);
			Assert.True(h.Undo());
			Assert.Equal("solid", e.Fill.Hatch.Style);
		}

		[Fact]
		public void UndoStackKeepsOnlyTheNewestLevels()
		{
			TElement e = new TElement("E");
			THistory h = new TDocument(e).History;
			h.MaxUndoLevels = 2;

			// The changes run red→a, a→b, b→c. With a cap of 2 only the last two steps remain, so
			// the red→a step is gone and the third undo returns false.
			e.Fill.Color = "a";
			e.Fill.Color = "b";
			e.Fill.Color = "c";

			Assert.True(h.Undo());
			Assert.True(h.Undo());
			Assert.False(h.Undo());
			Assert.Equal("a", e.Fill.Color);
		}

		class TFailing : NOperation
		{
			public TFailing() : base("fails") { }
			/// <summary>
			/// Throws so that undoing this step fails.
			/// </summary>
			public override void Execute(NElementHistoryService service) { throw new InvalidOperationException(); }
		}

		[Fact]
		public void AFailedUndoDropsTheHistoryAndTheServiceGoesOn()
		{
			TElement e = new TElement("E");
			THistory h = new TDocument(e).History;
			e.Fill.Color = "blue";
			h.RecordOperation(new TFailing());

			// The failed undo returns false and clears the whole undo stack, the earlier "blue"
			// step included, yet the service stays Started and records the next change.
			Assert.False(h.Undo());
			Assert.False(h.CanUndo());
			Assert.Equal(ServiceStatus.Started, h.Status);

			e.Fill.Color = "green";
			Assert.True(h.Undo());
			Assert.Equal("blue", e.Fill.Color);
		}
	}
}
