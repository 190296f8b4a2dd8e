using System.Drawing;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using Xunit;

namespace Nevron.UI.Tests
{
	// What an element keeps: its own state under its parent, its requested size, its attributes'
	// events after loading, and a thumb placed by value within the range.
	public class ElementStateTests
	{
		// A child disabled while its parent is disabled stays disabled when the parent is enabled again.
		[Fact]
		public void ChildDisabledUnderDisabledParentStaysDisabled()
		{
			NUIElementContainer root = new NUIElementContainer();
			NButtonElement child = new NButtonElement();
			root.AddChild(child);
			root.Enabled = false;
			child.Enabled = false;
			root.Enabled = true;
			Assert.False(child.Enabled);
		}

		// Once a maximum size is cleared, UpdateBounds gives the element the size it was asked for.
		[Fact]
		public void UpdateBoundsReturnsToRequestedSize()
		{
			NButtonElement button = new NButtonElement();
			button.MaximumSize = new Size(30, 30);
			button.SetBounds(5, 5, 80, 20);
			Assert.Equal(new Size(30, 20), button.Size);
			button.MaximumSize = Size.Empty;
			button.UpdateBounds();
			Assert.Equal(new Rectangle(5, 5, 80, 20), button.Bounds);
		}

		// A loaded attribute takes handlers and raises its change events.
		[Fact]
		public void LoadedAttributeRaisesPropertyChanged()
		{
			MemoryStream stream = new MemoryStream();
			BinaryFormatter formatter = new BinaryFormatter();
			formatter.Serialize(stream, new NPadding());
			stream.Position = 0;
			NPadding padding = (NPadding)formatter.Deserialize(stream);
			int changes = 0;
			padding.PropertyChanged += delegate { changes++; };
			padding.Left = 3;
			Assert.Equal(1, changes);
		}

		// At its Minimum the thumb sits at the start of the shaft, whatever the Minimum is.
		[Theory]
		[InlineData(typeof(NTrackBarElement))]
		public void ThumbAtMinimumSitsAtShaftStart(System.Type type)
		{
			NTrackElement track = (NTrackElement)System.Activator.CreateInstance(type);
			track.SetBounds(0, 0, 200, 40);
			track.Maximum = 105;
			track.Minimum = 5;
			track.Value = 5;
			track.PerformLayout();
			Assert.Equal(track.GetShaftBounds().Left, track.m_ThumbElement.Bounds.Left);
		}
	}
}
