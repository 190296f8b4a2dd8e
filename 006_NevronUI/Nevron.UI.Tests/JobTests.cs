using System;
using System.Drawing;
using System.Windows.Forms;
using Nevron.GraphicsCore;
using Nevron.UI;
using Nevron.UI.Themes.Office2003;
using Nevron.UI.WinForm;
using Nevron.Utility;
using Xunit;

// WinForms timers and windows are driven from one thread, so the tests do not run in parallel.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Nevron.UI.Tests
{
	// One test per job, through the libraries as a caller uses them.
	public class JobTests
	{
		// The element tree adds children, finds one by point and lets go of a removed one.
		[Fact]
		public void ElementTreeAddsFindsAndRemoves()
		{
			NUIElementContainer root = new NUIElementContainer();
			root.Bounds = new Rectangle(0, 0, 200, 100);
			NButtonElement first = new NButtonElement();
			NButtonElement second = new NButtonElement();
			root.AddChild(first);
			root.AddChild(second);
			first.Bounds = new Rectangle(0, 0, 50, 20);
			second.Bounds = new Rectangle(60, 0, 50, 20);

			Assert.Same(second, root.ChildFromPoint(new Point(70, 10)));
			root.RemoveChild(second);
			Assert.Null(second.ParentNode);
			Assert.Equal(1, root.ChildrenCount(null));
		}

		// A scroll bar keeps its value inside the range less one page.
		[Fact]
		public void ScrollBarClampsValueToRangeLessPage()
		{
			NHScrollBarElement bar = new NHScrollBarElement();
			int changes = 0;
			bar.ValueChanged += delegate { changes++; };
			bar.Value = 500;
			Assert.Equal(90, bar.Value);
			bar.Value = -5;
			Assert.Equal(0, bar.Value);
		}

		// The stack layout places the children one after another.
		[Fact]
		public void StackLayoutPlacesChildrenSideBySide()
		{
			NUIElementContainer root = new NUIElementContainer();
			root.Bounds = new Rectangle(0, 0, 200, 100);
			NButtonElement first = new NButtonElement();
			NButtonElement second = new NButtonElement();
			root.AddChild(first);
			root.AddChild(second);
			first.Bounds = new Rectangle(0, 0, 50, 20);
			second.Bounds = new Rectangle(60, 0, 40, 20);
			root.LayoutEngine = LayoutEngines.StackLayoutEngine;
			root.PerformLayout();
			Assert.Equal(first.Bounds.Right, second.Bounds.Left);
			Assert.Equal(first.Bounds.Top, second.Bounds.Top);
		}

		// The Office 2003 theme is the current one; it renders tool strips with its own renderer and
		// gives the strip part its two-pixel rounded shape. The system theme has its own tool strip renderer.
		[Fact]
		public void ThemesProvideRenderersAndPartShapes()
		{
			INTheme theme = NThemeManager.Instance.CurrentTheme;
			Assert.IsType<NOffice2003Theme>(theme);
			Assert.IsType<Nevron.UI.Themes.Office2003.NToolStripRenderer>(theme.GetRenderer((int)ClassId.ToolStrip));
			NPartStateInfo info = new NPartStateInfo();
			info.ClassId = (int)ClassId.ToolStrip;
			info.PartId = (int)ToolStripPartId.Strip;
			Assert.IsType<NTwoPixelRoundedRect>(theme.GetPartShape(info));

			INTheme system = new Nevron.UI.Themes.System.NSystemTheme();
			Assert.IsType<Nevron.UI.Themes.System.NToolStripRenderer>(system.GetRenderer((int)ClassId.ToolStrip));
		}

		// The theme manager tells its users when the theme or its colour scheme changes; a null theme is refused.
		[Fact]
		public void ThemeManagerRaisesCurrentThemeChanged()
		{
			NThemeManager manager = NThemeManager.Instance;
			NOffice2003Theme theme = (NOffice2003Theme)manager.CurrentTheme;
			ColorScheme scheme = theme.ColorScheme;
			int changes = 0;
			EventHandler counter = delegate { changes++; };
			manager.CurrentThemeChanged += counter;
			try
			{
				manager.CurrentTheme = theme;
				theme.ColorScheme = scheme == ColorScheme.LunaSilver ? ColorScheme.LunaOlive : ColorScheme.LunaSilver;
				Assert.Equal(2, changes);
				Assert.Throws<ArgumentNullException>(() => manager.CurrentTheme = null);
				Assert.Same(theme, manager.CurrentTheme);
			}
			finally
			{
				manager.CurrentThemeChanged -= counter;
				theme.ColorScheme = scheme;
			}
		}

		// Colour helpers blend and interpolate channel by channel.
		[Fact]
		public void ColorHelperBlendsAndInterpolates()
		{
			Assert.Equal(Color.FromArgb(255, 128, 0, 0), NColorHelper.CalculateColor(Color.Red, Color.Black, 128));
			Assert.Equal(Color.FromArgb(100, 150, 200), NColorHelper.InterpolateColors(Color.FromArgb(0, 100, 200), Color.FromArgb(200, 200, 200), 0.5f));
		}

		// A predefined shape paints through the device with the device's fill.
		[Fact]
		public void PredefinedRectangleShapeFillsItsBounds()
		{
			using (Bitmap bmp = new Bitmap(20, 20))
			using (Graphics g = Graphics.FromImage(bmp))
			{
				NGdiDevice device = new NGdiDevice();
				device.Attach(g);
				device.FillStyle = new NColorFillStyle(Color.Blue);
				PredefinedShapes.GetShape((int)PredefinedShapes.Shapes.Rectangle).Paint(device, new NRectangleF(2, 2, 10, 10));
				device.Detach();
				Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(6, 6).ToArgb());
				Assert.Equal(0, bmp.GetPixel(16, 16).A);
			}
		}

		class Surface : INImageAnimationSurface
		{
			public int Steps;
			public bool Ended;
			public Image Image = new Bitmap(8, 8);
			public void OnAnimationStarted(Rectangle dest, Rectangle src) { }
			public void OnAnimationStep(Image current, Rectangle dest, Rectangle src) { Steps++; }
			public void OnAnimationEnded() { Ended = true; }
			public void OnAnimationBroken() { }
			public Rectangle AnimationSurface { get { return new Rectangle(0, 0, 8, 8); } }
			public Rectangle SourceRect { get { return new Rectangle(0, 0, 8, 8); } }
			public Image AnimationImage { get { return Image; } set { Image = value; } }
			public NImageAnimationInfo AnimationInfo
			{
				get { NImageAnimationInfo info = new NImageAnimationInfo(); info.Steps = 3; info.Interval = 5; return info; }
			}
		}

		// The image animator steps a fading image on its timer and ends the animation.
		[Fact]
		public void ImageAnimatorStepsAndEnds()
		{
			Surface surface = new Surface();
			NImageAnimator.Instance.Animate(surface);
			DateTime until = DateTime.Now.AddSeconds(5);
			while (!surface.Ended && DateTime.Now < until)
			{
				Application.DoEvents();
				System.Threading.Thread.Sleep(5);
			}
			Assert.True(surface.Ended);
			Assert.Equal(4, surface.Steps);
		}

		class TestHost : NUIElementHost
		{
			public void Click(int x, int y)
			{
				OnMouseMove(new MouseEventArgs(MouseButtons.None, 0, x, y, 0));
				OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
				OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
			}
		}

		// A WinForms host passes a mouse click to the element under it.
		[Fact]
		public void HostRoutesClickToElement()
		{
			using (Form form = new Form())
			{
				TestHost host = new TestHost();
				host.Size = new Size(200, 100);
				form.Controls.Add(host);
				NUIElementContainer root = new NUIElementContainer();
				NButtonElement button = new NButtonElement();
				button.Text = "OK";
				root.AddChild(button);
				host.Element = root;
				button.Bounds = new Rectangle(10, 10, 60, 20);
				int clicks = 0;
				button.Click += delegate { clicks++; };
				form.Show();
				Application.DoEvents();

				host.Click(20, 20);
				host.Click(150, 80);
				Assert.Equal(1, clicks);
			}
		}

		// A window moved near another one snaps its edge onto that window's edge.
		[Fact]
		public void StickyManagerSnapsMovedRectangleToNeighbour()
		{
			NStickyObjectManager manager = new NStickyObjectManager();
			object moving = new object();
			manager.BeginTrack(new INStickyObjectWrapper[] {
				new NStickyObjectWrapper(new Rectangle(0, 0, 100, 100), new object()),
				new NStickyObjectWrapper(new Rectangle(105, 0, 50, 50), moving) }, StickHint.Move);
			Rectangle snapped = manager.GetBounds(moving, new Rectangle(105, 0, 50, 50));
			manager.EndTrack();
			Assert.Equal(new Rectangle(100, 0, 50, 50), snapped);
		}

		// The licence query goes to the stand-in licence service, which refuses.
		[Fact]
		public void LicenceQueryIsRefused()
		{
			Assert.False(NUILicenseManager.Instance.IsLicensed(typeof(NUIElement), EditionType.Standard));
			Assert.False(NUILicenseManager.Instance.IsLicensed(typeof(NUIElement), EditionType.Enterprise));
		}
	}
}
