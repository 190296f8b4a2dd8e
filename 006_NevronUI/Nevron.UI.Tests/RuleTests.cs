using System.Drawing;
using Nevron.UI;
using Nevron.UI.WinForm;
using Xunit;

namespace Nevron.UI.Tests
{
	// The rules, branches and error paths the jobs rest on.
	public class RuleTests
	{
		// The state masks must be distinct single bits, or one flag would overwrite another in the node's bit vector.
		[Fact]
		public void StateMasksAreDistinctBits()
		{
			int seen = 0;
			foreach (System.Reflection.FieldInfo f in typeof(NElementStateMasks).GetFields())
			{
				int mask = (int)f.GetValue(null);
				Assert.True(mask != 0 && (mask & (mask - 1)) == 0, f.Name);
				Assert.Equal(0, seen & mask);
				seen |= mask;
			}
		}

		[Fact]
		public void UnknownShapeKeyGivesNull()
		{
			Assert.Null(PredefinedShapes.GetShape(-1));
			Assert.Null(PredefinedShapes.GetShape((int)PredefinedShapes.Shapes.RingSegment));
		}

		// Far from every other window the proposed bounds stay as they are; without tracking they are never changed.
		[Fact]
		public void StickyManagerLeavesDistantOrUntrackedBoundsAlone()
		{
			NStickyObjectManager manager = new NStickyObjectManager();
			Rectangle far = new Rectangle(300, 300, 50, 50);
			Assert.Equal(far, manager.GetBounds(null, far));
			manager.BeginTrack(new INStickyObjectWrapper[] { new NStickyObjectWrapper(new Rectangle(0, 0, 100, 100), new object()) }, StickHint.Move);
			Assert.Equal(far, manager.GetBounds(null, far));
			manager.EndTrack();
		}

		// A value update request is clamped before listeners see it; a listener that handles it vetoes it,
		// and a request with no code is dropped.
		[Fact]
		public void ValueUpdateRequestIsClampedAndCanBeVetoed()
		{
			NHScrollBarElement bar = new NHScrollBarElement();
			int seen = -1;
			bool veto = false;
			bar.ValueUpdateRequested += delegate(object sender, NValueUpdateEventArgs e) { seen = e.NewValue; e.Handled = veto; };

			bar.RequestValueUpdate(new NValueUpdateEventArgs(ValueUpdateCode.LargeChangeIncrement, 1000));
			Assert.Equal(90, seen);
			Assert.Equal(90, bar.Value);

			veto = true;
			bar.RequestValueUpdate(new NValueUpdateEventArgs(ValueUpdateCode.LargeChangeDecrement, 10));
			Assert.Equal(90, bar.Value);

			seen = -1;
			bar.RequestValueUpdate(new NValueUpdateEventArgs(ValueUpdateCode.None, 10));
			Assert.Equal(-1, seen);
		}

		// No layout runs while an element is still being constructed, so elements whose defaults change
		// their padding before their parts exist can be created.
		[Fact]
		public void ElementsAreNotLaidOutWhileConstructed()
		{
			Assert.NotNull(new NCaptionElement());
			Assert.NotNull(new NDockableToolStripElement());
		}

		// A press routed through a container captures the child under the mouse; the release lets it go.
		[Fact]
		public void PressCapturesChildAndReleaseFreesIt()
		{
			NUIElementContainer root = new NUIElementContainer();
			root.Bounds = new Rectangle(0, 0, 200, 100);
			NButtonElement button = new NButtonElement();
			root.AddChild(button);
			button.Bounds = new Rectangle(10, 10, 50, 20);
			NMouseEventArgs e = new NMouseEventArgs(new System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 20, 20, 0));
			((INMouseInputElement)root).OnMouseDown(e);
			Assert.Same(button, NElementManager.CaptureElement);
			((INMouseInputElement)root).OnMouseUp(e);
			Assert.Null(NElementManager.CaptureElement);
		}

		// A cancelled change leaves the property as it was.
		[Fact]
		public void CancelledPropertyChangeKeepsOldValue()
		{
			NHScrollBarElement bar = new NHScrollBarElement();
			bar.PropertyChanging += delegate(object sender, NPropertyChangingEventArgs e) { e.Cancel = true; };
			bar.Value = 40;
			Assert.Equal(0, bar.Value);
		}

		// A docked child paints from its parent's origin: the paint rectangle starts at the child's negated offset.
		[Fact]
		public void DockPaintRectStartsAtTheChildsNegatedOffset()
		{
			using (System.Windows.Forms.Form form = new System.Windows.Forms.Form())
			{
				System.Windows.Forms.Panel panel = new System.Windows.Forms.Panel();
				panel.Bounds = new Rectangle(30, 20, 50, 40);
				form.Controls.Add(panel);
				form.Show();
				System.Windows.Forms.Application.DoEvents();
				Rectangle r = NControlHelper.GetDockPaintRect(form, panel);
				Assert.Equal(new Point(-30, -20), r.Location);
				Assert.Equal(NThemeManager.Instance.VirtualScreen.Size, r.Size);
			}
		}
	}
}

namespace Nevron.UI.Tests
{
	public class ItemRuleTests
	{
		// A drop-down item waiting to drop starts its delay timer; leaving that state stops the timer again.
		[Fact]
		public void DropDownItemStopsItsDelayTimerWhenLeavingBeforeDrop()
		{
			NDropDownItem item = new NDropDownItem();
			item.ItemState = ItemState.BeforeDrop;
			Assert.True(NTimerManager.Instance.HasStartedTimer(item));
			item.ItemState = ItemState.Normal;
			Assert.False(NTimerManager.Instance.HasStartedTimer(item));
		}

		// A press on the button part of a split button reaches the button part; one outside both parts reaches neither.
		[Fact]
		public void SplitButtonPassesPressToTheButtonPart()
		{
			NSplitButtonItem split = new NSplitButtonItem();
			split.Button.Text = "Go";
			split.Bounds = new System.Drawing.Rectangle(0, 0, 60, 22);
			int clicks = 0;
			split.Button.Click += delegate { clicks++; };
			Press(split, 5, 5);
			Press(split, 55, 20);
			Assert.Equal(1, clicks);
		}

		static void Press(INMouseInputElement element, int x, int y)
		{
			NMouseEventArgs e = new NMouseEventArgs(new System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, x, y, 0));
			element.OnMouseDown(e);
			element.OnMouseUp(e);
		}
	}
}
