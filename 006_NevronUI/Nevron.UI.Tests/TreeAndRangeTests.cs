using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Nevron.Dom;
using Nevron.UI;
using Xunit;

namespace Nevron.UI.Tests
{
	// The element and node trees: child lists and what a child keeps of its own.
	public class ElementTreeTests
	{
		class Task : NAnimationTask
		{
		}

		// Adding a node that is already a child moves it to the end.
		[Fact]
		public void AddingAChildAgainMovesItToTheEnd()
		{
			NUIElementContainer root = new NUIElementContainer();
			NButtonElement first = new NButtonElement();
			NButtonElement second = new NButtonElement();
			root.AddChild(first);
			root.AddChild(second);
			root.AddChild(first);
			Assert.Equal(1, root.IndexOfChild(first));
			Assert.Equal(2, root.ChildrenCount(null));
			Assert.Same(root, first.ParentNode);
		}

		// Moving a child swaps it with the child at the new index; none is lost.
		[Fact]
		public void SetChildIndexSwapsWithTheChildThere()
		{
			NAnimation animation = new NAnimation();
			Task a = new Task(), b = new Task(), c = new Task();
			animation.AddChild(a);
			animation.AddChild(b);
			animation.AddChild(c);
			Assert.Equal(2, animation.SetChildIndex(c, 0));
			Assert.Equal(new INNode[] { c, b, a }, new INNode[] { animation.GetChildAt(0), animation.GetChildAt(1), animation.GetChildAt(2) });
		}

		// A child hidden only through its parent is not saved as hidden.
		[Fact]
		public void ChildOfHiddenParentIsNotSavedHidden()
		{
			NUIElementContainer root = new NUIElementContainer();
			NButtonElement child = new NButtonElement();
			root.AddChild(child);
			root.Visible = false;
			Assert.False(TypeDescriptor.GetProperties(child)["Visible"].ShouldSerializeValue(child));
			child.Visible = false;
			Assert.True(TypeDescriptor.GetProperties(child)["Visible"].ShouldSerializeValue(child));
		}
	}

	// Range elements: value notifications and the thumb against a Minimum other than 0.
	public class RangeElementTests
	{
		// A Value set while suspended raises ValueChanged once the element is resumed.
		[Theory]
		[InlineData(false)]
		[InlineData(true)]
		public void ValueSetWhileSuspendedIsReportedOnResume(bool update)
		{
			NHScrollBarElement bar = new NHScrollBarElement();
			int changes = 0;
			bar.ValueChanged += delegate { changes++; };
			bar.Suspend();
			bar.Value = 20;
			Assert.Equal(0, changes);
			bar.Resume(update);
			Assert.Equal(1, changes);
			bar.Suspend();
			bar.Resume(update);
			Assert.Equal(1, changes);
		}

		// With the range 50..150 the thumb of value 50 sits at the shaft start, and dragging it ten
		// units' worth of pixels gives 60.
		[Theory]
		[InlineData(false)]
		[InlineData(true)]
		public void ThumbFollowsValueFromMinimum(bool vertical)
		{
			NScrollBarElement bar = vertical ? (NScrollBarElement)new NVScrollBarElement() : new NHScrollBarElement();
			bar.Bounds = vertical ? new Rectangle(0, 0, 17, 234) : new Rectangle(0, 0, 234, 17);
			bar.Maximum = 150;
			bar.Minimum = 50;
			bar.PerformLayout();
			Rectangle shaft = bar.GetShaftBounds();
			Rectangle thumb = bar.m_ThumbElement.Bounds;
			Assert.Equal(vertical ? shaft.Top : shaft.Left, vertical ? thumb.Top : thumb.Left);

			int length = vertical ? shaft.Height : shaft.Width;
			int step = (int)System.Math.Round(10 * length / 100f);
			Point down = new Point(thumb.Left + 4, thumb.Top + 4);
			Point moved = vertical ? new Point(down.X, down.Y + step) : new Point(down.X + step, down.Y);
			((INMouseInputElement)bar).OnMouseDown(Mouse(down));
			bar.MoveThumb(Mouse(moved));
			((INMouseInputElement)bar).OnMouseUp(Mouse(moved));
			Assert.Equal(60, bar.Value);
		}

		static NMouseEventArgs Mouse(Point p)
		{
			return new NMouseEventArgs(new MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0));
		}
	}
}
