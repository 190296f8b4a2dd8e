/*
 * Paints scroll bars made of NScrollBarElement parts, with one renderer per visual style. The
 * abstract base fixes the order in which the four parts are drawn and leaves each part to an
 * overridable method; four shared static instances cover the Windows theme, two classic
 * ControlPaint looks and a palette-gradient look. Every override reads bounds and item state from
 * the element and skips any part whose rectangle has no area. Only the palette-gradient renderer
 * reads m_Palette, falling back to the global NUIManager palette when it is null.
 */
using System;
using System.Drawing.Drawing2D;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Resources;

using Nevron.GraphicsCore;
using Nevron.Utility;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Base class for renderers of scroll bar elements.
	/// </summary>
	public abstract class NScrollBarElementRenderer
	{
		#region Constructors
		public NScrollBarElementRenderer()
		{
		}
		#endregion

		#region Main Renderer Function 

		/// <summary>
		/// Parts are painted as first button, shaft, thumb, second button, so the thumb lands on
		/// top of the shaft and its track.
		/// </summary>
		public virtual void Render(Graphics g, NScrollBarElement element)
		{
			this.RenderButton(g, element.FirstButton);

			this.RenderShaft(g, element);
			
			this.RenderThumb(g, element);

			this.RenderButton(g, element.SecondButton);
		}

		#endregion

		#region Subclass methods
		public virtual void RenderShaft(Graphics g, NScrollBarElement element)
		{}

		public virtual void RenderThumb(Graphics g, NScrollBarElement element)
		{}

		public virtual void RenderButton(Graphics g, NScrollBarButtonElement button)
		{}

		#endregion

		protected NPalette Palette
		{
			get
			{
				return m_Palette;
			}
		}

		#region Data Members
		/// <summary>
		/// These instances are static and shared, so an m_Palette set on one of them is seen by
		/// every scroll bar that uses that instance.
		/// </summary>
		internal static NScrollBarElementRenderer New_XP = new Office2000ScrollBarElementRenderer();
		internal static NScrollBarElementRenderer Office2003 = new Office2003ScrollBarElementRenderer();
		internal static NScrollBarElementRenderer XPThemes = new XPThemesScrollBarElementRenderer();
		internal static NScrollBarElementRenderer New_FlatStyle = new New_FlatStyleScrollBarElementRenderer();

		/// <summary>
		/// Read by the Office2003 renderer for its colours; when null that renderer uses
		/// NUIManager.Palette instead.
		/// </summary>
		internal NPalette m_Palette;
		#endregion

	}


	#region XP Themes ScrollBar Element Renderer

	/// <summary>
	/// Renders scroll bar elements with the Windows visual styles.
	/// </summary>
	internal class XPThemesScrollBarElementRenderer : NScrollBarElementRenderer
	{
		#region Constructors
		internal XPThemesScrollBarElementRenderer()
		{
		}
		#endregion

		#region Sub Class Methods

		public override void RenderButton(Graphics g, NScrollBarButtonElement button)
		{
			Rectangle r = button.Bounds;

			if (r.Width == 0 || r.Height == 0)
			{
				return;
			}

			ItemState state = button.ItemState;
			Direction d = button.Direction;

			// stateId stays 1 for every button and only glyphId varies, in four blocks of four
			// values, one block per direction, each ordered Normal, Hot, Pressed, Disabled (Left
			// uses 9, 10, 11, 12); any other state leaves 0.
			int stateId = 1;
			int glyphId = 0;

			switch (d)
			{
				case Direction.Left:
					switch (state)
					{
						case ItemState.Normal:
							glyphId = 9;
							break;
						case ItemState.Disabled:
							glyphId = 12;
							break;
						case ItemState.Hot:
							glyphId = 10;
							break;
						case ItemState.Pressed:
							glyphId = 11;
							break;
					}
					break;
				case Direction.Right:
					switch (state)
					{
						case ItemState.Normal:
							glyphId = 13;
							break;
						case ItemState.Disabled:
							glyphId = 16;
							break;
						case ItemState.Hot:
							glyphId = 14;
							break;
						case ItemState.Pressed:
							glyphId = 15;
							break;
					}
					break;
				case Direction.Top:
					switch (state)
					{
						case ItemState.Normal:
							glyphId = 1;
							break;
						case ItemState.Disabled:
							glyphId = 4;
							break;
						case ItemState.Hot:
							glyphId = 2;
							break;
						case ItemState.Pressed:
							glyphId = 3;
							break;
					}
					break;
				case Direction.Bottom:
					switch (state)
					{
						case ItemState.Normal:
							glyphId = 5;
							break;
						case ItemState.Disabled:
							glyphId = 8;
							break;
						case ItemState.Hot:
							glyphId = 6;
							break;
						case ItemState.Pressed:
							glyphId = 7;
							break;
					}
					break;
			}

			NUxTheme.DrawThemeBackground(WindowClass.Scrollbar, g, stateId, glyphId, r);

		}

		public override void RenderShaft(Graphics g, NScrollBarElement element)
		{
			Rectangle r = element.GetShaftBounds();

			if (r.Width == 0 || r.Height == 0)
			{
				return;
			}

			// The shaft uses 5 for a horizontal bar and 7 for a vertical one; the same value is
			// reused for the track overlay below, with 3 instead of 1 as the last id.
			int vertOrHoriz = (element.Orientation == Orientation.Horizontal) ? 5 : 7;
			int glyphId = 1;

			NUxTheme.DrawThemeBackground(WindowClass.Scrollbar, g, vertOrHoriz, glyphId, r);

			// Paint on the thumb track if there is one
			Rectangle trackRect = element.GetThumbTrackRect();

			// An empty track rectangle means there is nothing to overlay, so only the plain shaft
			// is painted.
			if (trackRect == Rectangle.Empty)
			{
				return;
			}

			glyphId = 3;

			NUxTheme.DrawThemeBackground(WindowClass.Scrollbar, g, vertOrHoriz, glyphId, trackRect);
		}

		public override void RenderThumb(Graphics g, NScrollBarElement element)
		{
			NThumbElement t = element.Thumb;

			if (!t.Visible)
			{
				return;
			}

			Rectangle r = t.Bounds;

			if (r.Width == 0 || r.Height == 0)
			{
				return;
			}

			// Horizontal bars use 2 and 8 for thumb and gripper, vertical bars 3 and 9.
			int horzThumbPart = 2;
			int horzGripperPart = 8;
			int glyphId = 0;
			int glyphId2 = 1;
			bool drawGripper = false;

			if (element.Orientation == Orientation.Vertical)
			{
				horzThumbPart = 3;
				horzGripperPart = 9;

				// The gripper is drawn only when the thumb is longer than 12 pixels along the bar;
				// a 10-pixel vertical thumb shows none.
				drawGripper = r.Height > 12;
			}
			else
			{
				drawGripper = r.Width > 12;
			}

			// Thumb and gripper share the state value: 1 normal, 2 hot, 3 pressed; a disabled
			// thumb matches no case and keeps 0 for the thumb and 1 for the gripper.
			switch (t.ItemState)
			{
				case ItemState.Normal:
					glyphId = glyphId2 = 1;
					break;
				case ItemState.Hot:
					glyphId = glyphId2 = 2;
					break;
				case ItemState.Pressed:
					glyphId = glyphId2 = 3;
					break;
			}

			NUxTheme.DrawThemeBackground(WindowClass.Scrollbar, g, horzThumbPart, glyphId, r);

			if (drawGripper)
			{
				NUxTheme.DrawThemeBackground(WindowClass.Scrollbar, g, horzGripperPart, glyphId2, r);
			}
		}

		#endregion
	}
	#endregion
}

namespace Nevron.UI.WinForm.Controls
{
	#region Classic ScrollBar Element Renderers

	/// <summary>
	/// Draws a scroll bar element the classic way: 3D arrow buttons, a raised thumb and a
	/// checkered shaft (flat when Flat is set).
	/// </summary>
	internal class Office2000ScrollBarElementRenderer : NScrollBarElementRenderer
	{
		internal Office2000ScrollBarElementRenderer()
		{
		}

		/// <summary>
		/// Overridden to true by New_FlatStyleScrollBarElementRenderer, which adds ButtonState.Flat
		/// to buttons and thumb.
		/// </summary>
		protected virtual bool Flat
		{
			get { return false; }
		}

		public override void RenderButton(Graphics g, NScrollBarButtonElement button)
		{
			Rectangle r = button.Bounds;
			if (r.Width <= 0 || r.Height <= 0)
				return;

			// Pressed maps to Pushed and Disabled to Inactive; Hot has no ControlPaint counterpart
			// and paints like Normal.
			ButtonState state = ButtonState.Normal;
			if (button.ItemState == ItemState.Pressed)
				state |= ButtonState.Pushed;
			else if (button.ItemState == ItemState.Disabled)
				state |= ButtonState.Inactive;
			if (Flat)
				state |= ButtonState.Flat;

			ControlPaint.DrawScrollButton(g, r, GetScrollButton(button.Direction), state);
		}

		public override void RenderThumb(Graphics g, NScrollBarElement element)
		{
			if (element.Thumb == null)
				return;

			Rectangle r = element.Thumb.Bounds;
			if (r.Width <= 0 || r.Height <= 0)
				return;

			ControlPaint.DrawButton(g, r, Flat ? ButtonState.Flat : ButtonState.Normal);
		}

		public override void RenderShaft(Graphics g, NScrollBarElement element)
		{
			Rectangle r = element.GetShaftBounds();
			if (r.Width <= 0 || r.Height <= 0)
				return;

			// A 50 percent hatch of ControlLightLight over Control gives the checkered shaft; the
			// brush is disposed after the fill.
			using (Brush brush = new HatchBrush(HatchStyle.Percent50, SystemColors.ControlLightLight, SystemColors.Control))
				g.FillRectangle(brush, r);
		}

		static ScrollButton GetScrollButton(Direction direction)
		{
			switch (direction)
			{
				case Direction.Left: return ScrollButton.Left;
				case Direction.Right: return ScrollButton.Right;
				case Direction.Top: return ScrollButton.Up;
				// Bottom and any other direction map to Down.
				default: return ScrollButton.Down;
			}
		}
	}

	/// <summary>The classic renderer with flat buttons and thumb.</summary>
	internal class New_FlatStyleScrollBarElementRenderer : Office2000ScrollBarElementRenderer
	{
		protected override bool Flat
		{
			get { return true; }
		}
	}

	/// <summary>
	/// Draws a scroll bar element in the palette's colours: the shaft in the control colour, the
	/// thumb and the hot or pressed buttons in the palette's gradients.
	/// </summary>
	internal class Office2003ScrollBarElementRenderer : NScrollBarElementRenderer
	{
		internal Office2003ScrollBarElementRenderer()
		{
		}

		NColorTable Colors
		{
			// m_Palette wins when set; otherwise the global NUIManager palette supplies the colour
			// table, so this renderer draws even before a palette is assigned.
			get { return (m_Palette != null ? m_Palette : NUIManager.Palette).m_ColorTable; }
		}

		public override void RenderShaft(Graphics g, NScrollBarElement element)
		{
			Rectangle r = element.GetShaftBounds();
			if (r.Width <= 0 || r.Height <= 0)
				return;

			using (SolidBrush brush = new SolidBrush(Colors.m_Control.Light))
				g.FillRectangle(brush, r);
		}

		public override void RenderThumb(Graphics g, NScrollBarElement element)
		{
			if (element.Thumb == null)
				return;

			Rectangle r = element.Thumb.Bounds;
			if (r.Width <= 0 || r.Height <= 0)
				return;

			FillGradient(g, r, element.Thumb.ItemState, element.Orientation);
		}

		public override void RenderButton(Graphics g, NScrollBarButtonElement button)
		{
			Rectangle r = button.Bounds;
			if (r.Width <= 0 || r.Height <= 0)
				return;

			// Normal and Disabled buttons get no fill, so whatever was already painted under the
			// button's bounds remains behind the arrow.
			if (button.ItemState == ItemState.Hot || button.ItemState == ItemState.Pressed)
				FillGradient(g, r, button.ItemState, Orientation.Horizontal);

			Color arrow = button.ItemState == ItemState.Disabled ? Colors.m_ControlText.GetGrayed(-100) : Colors.m_ControlText.Color;
			// The arrow sits in the middle half of the button: a 16 by 16 button at 0, 0 gives an
			// 8 by 8 arrow box at 4, 4; disabled arrows use the text colour grayed by -100.
			Rectangle a = Rectangle.Inflate(r, -r.Width / 4, -r.Height / 4);
			NUIRenderer.DrawArrow(g, a, button.Direction, arrow, true);
		}

		void FillGradient(Graphics g, Rectangle r, ItemState state, Orientation orientation)
		{
			// Pressed takes precedence over Hot, and any other state, Disabled included, uses the
			// normal control gradient.
			NColorInfo begin = state == ItemState.Pressed ? Colors.m_PressedGradientBegin : state == ItemState.Hot ? Colors.m_HotGradientBegin : Colors.m_ControlGradientBegin;
			NColorInfo end = state == ItemState.Pressed ? Colors.m_PressedGradientEnd : state == ItemState.Hot ? Colors.m_HotGradientEnd : Colors.m_ControlGradientEnd;
			// An angle of 90 runs the gradient top to bottom for horizontal bars and 0 runs it
			// left to right for vertical ones; buttons always pass Horizontal.
			float angle = orientation == Orientation.Horizontal ? 90f : 0f;

			using (LinearGradientBrush brush = new LinearGradientBrush(r, begin.Color, end.Color, angle))
				g.FillRectangle(brush, r);

			// The outline is one pixel smaller than r because DrawRectangle covers Width + 1
			// pixels, keeping the border inside the part.
			using (Pen pen = new Pen(Colors.m_Border.Color))
				g.DrawRectangle(pen, r.X, r.Y, r.Width - 1, r.Height - 1);
		}
	}

	#endregion
}
