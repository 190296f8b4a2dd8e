using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;

using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron
{
	namespace UI
	{ 
		#region NScrollBarElement

		/// <summary>
		/// NScrollBarElement is an abstract element with a shaft and two buttons.
		/// </summary>
		public abstract class NScrollBarElement : NTrackElement
		{
			#region Fields

			internal NScrollBarButtonElement m_FirstButtonElement;
			internal NScrollBarButtonElement m_SecondButtonElement;

			/// <summary>
			/// Timer codes
			/// </summary>
			internal enum TimerCode
			{ 
				ThumbTrack, 
				ButtonPressed
			}
			#endregion

			#region Constructors
			/// <summary>
			/// Constructor
			/// </summary>
			public NScrollBarElement()
			{
			}	
			#endregion

			#region Overridden public methods
			/// <summary>
			/// Queries whether the specified node can be inserted at the specified location in the child sub-tree.
			/// By default Nevron.UI.NScrollBarElement can only accept Nevron.UI.NThumbElement and Nevron.UI.NScrollBarButtonElement as 
			/// children.
			/// </summary>
			/// <param name="index"></param>
			/// <param name="node"></param>
			/// <returns></returns>
			public override bool CanInsertChild(int index,INNode node)
			{
				// Scroll bar buttons are also accepted. Anything else is decided by the base rule,
				// which allows only thumbs.
				if(node is NScrollBarButtonElement)
					return true;

				return base.CanInsertChild (index, node);
			}
			#endregion

			#region Overridables
			/// <summary>
			/// Called from the constructor to create the buttons
			/// </summary>
			/// <returns></returns>
			protected virtual NScrollBarButtonElement CreateButtonInstance()
			{
				return new NScrollBarButtonElement();
			}
			/// <summary>
			/// Gets the default size of the buttons.
			/// </summary>
			protected virtual Size ButtonSize
			{
				get
				{
					return Size.Empty;
				}
			}
			/// <summary>
			/// Performs buttons layout
			/// </summary>
			protected virtual void LayoutButtons()
			{
			}
			/// <summary>
			/// Called from the drawing method - PaintContent
			/// </summary>
			protected virtual void PaintFirstButton(NPaintContext context)
			{
				Color clr = Color.Yellow;

				switch (this.m_FirstButtonElement.ItemState)
				{
					case ItemState.Hot: clr = Color.Silver; break;
					case ItemState.Pressed: clr = Color.SkyBlue; break;
				}

				SolidBrush brush  = new SolidBrush(clr);
				context.Graphics.FillRectangle(brush, this.m_FirstButtonElement.m_Bounds);
				brush.Dispose();

				NGlyphRenderer.DrawArrow(context.Graphics, 
					this.m_FirstButtonElement.GetArrowRect(),
					this.m_FirstButtonElement.m_Direction,
					Color.Black,
					true);
			}
			/// <summary>
			/// Called from the drawing method - PaintContent
			/// </summary>
			protected virtual void PaintSecondButton(NPaintContext context)
			{
				Color clr = Color.Yellow;

				switch (this.m_SecondButtonElement.ItemState)
				{
					case ItemState.Hot: clr = Color.Silver; break;
					case ItemState.Pressed: clr = Color.SkyBlue; break;
				}

				SolidBrush brush  = new SolidBrush(clr);
				context.Graphics.FillRectangle(brush, this.m_SecondButtonElement.m_Bounds);
				brush.Dispose();

				NGlyphRenderer.DrawArrow(context.Graphics, 
					this.m_SecondButtonElement.GetArrowRect(),
					this.m_SecondButtonElement.m_Direction,
					Color.Black,
					true);
			}
			/// <summary>
			/// Determines whether the button should be executed and the timer should be started.
			/// </summary>
			/// <param name="button"></param>
			protected internal virtual void OnButtonPressed(NScrollBarButtonElement button)
			{
				ValueUpdateCode updateCode = ValueUpdateCode.None;
				int newValue = -1;

				RightToLeft rtl = this.RightToLeft;

				switch (button.m_Direction)
				{
					case Direction.Left:
					case Direction.Top:
						
						// In right-to-left layouts the horizontal arrows swap meaning: Left
						// increments and Right decrements. Vertical arrows are not affected.
						if (rtl == RightToLeft.No)
						{
							newValue = this.Value - this.m_SmallChange;
							updateCode = ValueUpdateCode.SmallChangeDecrement;
						}
						else
						{
							if (button.m_Direction == Direction.Left)
							{
								newValue = this.Value + this.m_SmallChange;
								updateCode = ValueUpdateCode.SmallChangeIncrement;
							}
							else
							{
								newValue = this.Value - this.m_SmallChange;
								updateCode = ValueUpdateCode.SmallChangeDecrement;
							}
						}
						break;
					case Direction.Right:
					case Direction.Bottom:
						if (rtl == RightToLeft.No)
						{
							newValue = this.Value + this.m_SmallChange;
							updateCode = ValueUpdateCode.SmallChangeIncrement;
						}
						else
						{
							if (button.m_Direction == Direction.Right)
							{
								newValue = this.Value - this.m_SmallChange;
								updateCode = ValueUpdateCode.SmallChangeDecrement;
							}
							else
							{
								newValue = this.Value + this.m_SmallChange;
								updateCode = ValueUpdateCode.SmallChangeIncrement;
							}
						}
						break;

				}

				NValueUpdateEventArgs ea = new NValueUpdateEventArgs(updateCode, newValue);
				this.OnValueUpdateRequested (ea);
				
				// This method also runs on each timer tick. The check keeps a repeat from starting
				// a second timer.
				if(NTimerManager.Instance.HasStartedTimer(this))
					return;

				// The ButtonPressed code lets ProcessTimerTick tell arrow repeats apart from
				// page-step repeats, which use code 0.
				NTimerManager.Instance.StartTimer(this, MIN_REFRESH_INTERVAL, (int)TimerCode.ButtonPressed, null);
			}
			/// <summary>
			/// Stops all timers started for this element.
			/// </summary>
			/// <param name="button"></param>
			protected internal virtual void OnButtonReleased(NScrollBarButtonElement button)
			{
				// Releasing a button stops all of this element's timers, including any page-step
				// repeat.
				NTimerManager.Instance.StopAll(this);
			}
			#endregion

			#region Protected Overridden methods
			/// <summary>
			/// Called from the constructor. Overriden to perform initialization of the buttons
			/// </summary>
			protected override void InitializeDefault()
			{
				base.InitializeDefault ();

				this.m_FirstButtonElement = this.CreateButtonInstance();
				this.m_SecondButtonElement = this.CreateButtonInstance();

				// The buttons are added after the thumb that the base class adds.
				this.AddChild(this.m_FirstButtonElement);
				this.AddChild(this.m_SecondButtonElement);
			}
			/// <summary>
			/// Call LayoutButtons and calls the base implementation.
			/// </summary>
			protected override void PerformLayoutCore()
			{
				// The buttons are laid out before the thumb, because derived shaft bounds are
				// expected to depend on where the buttons are.
				this.LayoutButtons();
				base.PerformLayoutCore ();
			}
			/// <summary>
			/// Fills the shaft bounds with a solid color.
			/// </summary>
			protected override void PaintShaft(NPaintContext context)
			{
				SolidBrush brush  = new SolidBrush(Color.Red);
				context.Graphics.FillRectangle(brush, this.GetShaftBounds());
				brush.Dispose();
			}
			/// <summary>
			/// Fills the thumb bounds with a color that depends on the thumb state.
			/// </summary>
			protected override void PaintThumb(NPaintContext context)
			{
				Color clr = Color.Black;

				switch (this.m_ThumbElement.ItemState)
				{
					case ItemState.Hot: clr = Color.Blue; break;
					case ItemState.Pressed: clr = Color.BlueViolet; break;
				}

				SolidBrush brush  = new SolidBrush(clr);
				context.Graphics.FillRectangle(brush, this.m_ThumbElement.m_Bounds);
				brush.Dispose();
			}
			/// <summary>
			/// Draws the buttons
			/// </summary>
			/// <param name="context"></param>
			protected override void PaintContent(NPaintContext context)
			{
				// The buttons are painted after the shaft and thumb, so they draw on top of them.
				base.PaintContent (context);
				this.PaintFirstButton(context);
				this.PaintSecondButton(context);
			}
			/// <summary>
			/// Handles the Timer ticks.
			/// </summary>
			protected override void ProcessTimerTick(NTimer timer)
			{
				if(timer.Code != (int)TimerCode.ButtonPressed)
				{
					base.ProcessTimerTick (timer);
					return;
				}

				NScrollBarButtonElement button = NElementManager.CaptureElement as NScrollBarButtonElement;
				if(button == null)
					return;

				// The repeat step fires only while the pointer is still over the captured button.
				// Moving off it pauses stepping without stopping the timer.
				bool contains = button.ContainsMouse;
				if(!contains)
					return;

				this.OnButtonPressed (button);
			}
			/// <summary>
			/// Overriden. By default simply clamps the value.
			/// <see cref="NRangeElement.ClampValue"/>
			/// </summary>
			/// <param name="value"></param>
			protected override void ClampValue(ref int value)
			{
				// The top is reduced by LargeChange, which works as the visible page size. With
				// range 0..100 and LargeChange 10, Value stays between 0 and 90.
				value = Math.Min (this.m_Maximum - this.m_LargeChange, value);
				value = Math.Max (this.m_Minimum, value);
			}
			#endregion
			
			#region Properties
			/// <summary>
			/// The orientation of scroll bar elements cannot be changed through this property.
			/// </summary>
			[EditorBrowsable(EditorBrowsableState.Never)]
			[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			[Browsable(false)]
			public override Orientation Orientation
			{
				get
				{
					return this.m_Orientation;
				}
				// The setter ignores all assignments, so the orientation stays at the value set in
				// m_Orientation directly.
				set{}
			}
			/// <summary>
			/// Gets the first, top or left, scroll bar button.
			/// </summary>
			[Browsable(false)]
			[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			public NScrollBarButtonElement FirstButton
			{
				get
				{
					return this.m_FirstButtonElement;
				}
			}
			/// <summary>
			/// Gets the second, bottom or right, scroll bar button.
			/// </summary>
			[Browsable(false)]
			[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			public NScrollBarButtonElement SecondButton
			{
				get
				{
					return this.m_SecondButtonElement;
				}
			}
			#endregion
		}
		#endregion
	}
}
