using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;

using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron
{
	namespace UI
	{
		#region NRangeElement

		/// <summary>
		/// NRangeElement implements element that holds a Value within a specified Range.
		/// </summary>
		public abstract class NRangeElement : NUIElementContainer
		{
			#region Fields

			internal int m_Minimum;
			internal int m_Maximum;
			internal int m_SmallChange;
			internal int m_LargeChange;
			internal int m_Value;
			private bool m_ValueChangedWhileSuspended;

			#endregion

			#region Constructors

			/// <summary>
			/// Constructor
			/// </summary>
			public NRangeElement()
			{
			}	

			#endregion

			#region Events

			static private object ValueChangedKey = new object();
			static private object ValueUpdateRequestedKey = new object();

			/// <summary>
			/// Raised when the NRangeElement.Value property is changed
			/// </summary>
			public event EventHandler ValueChanged
			{
				add
				{
					this.Events.AddHandler(ValueChangedKey, value);
				}
				remove
				{
					this.Events.RemoveHandler(ValueChangedKey, value);
				}
			}
			/// <summary>
			/// Raised when a value update is requested
			/// </summary>
			public event NValueUpdateEventHandler ValueUpdateRequested
			{
				add
				{
					this.Events.AddHandler(ValueUpdateRequestedKey, value);
				}
				remove
				{
					this.Events.RemoveHandler(ValueUpdateRequestedKey, value);
				}
			}
			/// <summary>
			/// This method is called whenever a value changed is requested. 
			/// As a result OnValueUpdateRequested will be called. 
			/// This method can be used by elements that need to periodically request value changes.
			/// </summary>
			/// <param name="args">Value update arguments, holding the update code and the suggested new value</param>
			public void RequestValueUpdate(NValueUpdateEventArgs args)
			{
				this.OnValueUpdateRequested(args);
			}

			#endregion

			#region Event Handling

			/// <summary>
			/// Raises the MinimumChanged event. By default performs PerformLayout and Invalidates the range element.
			/// </summary>
			/// <param name="e">EventArgs that contains the event data</param>
			protected virtual void OnMinimumChanged(EventArgs e)
			{
				this.PerformLayout();
				this.Invalidate();
			}
			/// <summary>
			/// Raises the MaximumChanged event. By default performs PerformLayout and Invalidates the range element.
			/// </summary>
			/// <param name="e">EventArgs that contains the event data</param>
			protected virtual void OnMaximumChanged(EventArgs e)
			{
				this.PerformLayout();
				this.Invalidate();
			}
			/// <summary>
			/// Raises the SmallChangeChanged event. By default performs PerformLayout and Invalidates the range element.
			/// </summary>
			/// <param name="e">EventArgs that contains the event data</param>
			protected virtual void OnSmallChangeChanged(EventArgs e)
			{
				this.PerformLayout();
				this.Invalidate();
			}
			/// <summary>
			/// Raises the LargeChangeChanged event. By default performs PerformLayout and Invalidates the range element.
			/// </summary>
			/// <param name="e">EventArgs that contains the event data</param>
			protected virtual void OnLargeChangeChanged(EventArgs e)
			{
				this.PerformLayout();
				this.Invalidate();
			}
			/// <summary>
			/// Raises the ValueChanged event. By default performs PerformLayout and Invalidates the range element.
			/// </summary>
			/// <param name="e">EventArgs that contains the event data</param>
			protected virtual void OnValueChanged(EventArgs e)
			{
				// The element is invalidated both before and after layout. The second call covers
				// the thumb at its new bounds after PerformLayout moves it.
				this.Invalidate();
				
				this.PerformLayout();
				this.Invalidate();

				// ValueChanged is raised only after layout, so handlers see the thumb already
				// placed for the new value.
				EventHandler handler = this.Events[ValueChangedKey] as EventHandler;
				if(handler != null)
					handler(this, e);
			}
			/// <summary>
			/// Raises the ValueUpdateRequested event and performs the value update unless it is cancelled
			/// </summary>
			/// <param name="e">NValueUpdateEventArgs</param>
			protected virtual void OnValueUpdateRequested(NValueUpdateEventArgs e)
			{
				// Requests with the None code are dropped before clamping and before any listener
				// is called.
				if(e.Code == ValueUpdateCode.None)
					return;	

				// The proposed value is clamped before listeners see it, so handlers always get a
				// value inside the range and can compare it with the current Value.
				this.ClampValue(ref e.m_NewValue);

				// A request that clamps to the current value raises no event. Holding an arrow at
				// the end of the range therefore stays quiet.
				if(e.NewValue == this.m_Value)
					return;

				NValueUpdateEventHandler handler = this.Events[ValueUpdateRequestedKey] as NValueUpdateEventHandler;
				if(handler != null)
				{
					// Listeners may set Cancel to veto the update. They may also change NewValue,
					// which DoValueUpdate then applies through Value, so it is clamped again.
					handler(this, e);
					if(e.Handled)
						return;
				}

				this.DoValueUpdate(e);
			}
			/// <summary>
			/// Performs the actual value update. By default simply sets Value
			/// </summary>
			/// <param name="e"></param>
			protected virtual void DoValueUpdate(NValueUpdateEventArgs e)
			{
				this.Value = e.NewValue;
			}
			/// <summary>
			/// Clamps a proposed value. By default perform the following: Clamp(value,Minimum,Maximum)
			/// </summary>
			/// <param name="value">The value to clamp.</param>
			protected virtual void ClampValue(ref int value)
			{
				// Clamps to Maximum first and to Minimum last, so if the two ever cross the result
				// is Minimum. With Minimum 0 and Maximum 100, 150 becomes 100 and -5 becomes 0.
				value = Math.Min (this.m_Maximum, value);
				value = Math.Max (this.m_Minimum, value);
			}

			#endregion

			#region Protected Overridden Methods
			/// <summary>
			/// Called from the constructor. By default sets the necessary members to Min,Max,SmallChange....
			/// </summary>
			protected override void InitializeDefault()
			{
				base.InitializeDefault ();

				this.m_Minimum = 0;
				this.m_Maximum = 100;
				this.m_SmallChange = 1;
				this.m_LargeChange = 10;
				this.m_Value = 0;
			}
			/// <summary>
			/// Called when property is changed
			/// </summary>
			/// <param name="e">NPropertyChangedEventArgs</param>
			protected override void OnPropertyChanged(NPropertyChangedEventArgs e)
			{
				base.OnPropertyChanged (e);

				// While updates are suspended the per-property layout and repaint are skipped.
				// UpdateAfterResume then does a single layout and invalidate for all of them, and
				// Resume raises the ValueChanged of a Value change.
				if(this.m_SuspendCount > 0)
				{
					if(e.PropId == PropertyConstants.Value)
						this.m_ValueChangedWhileSuspended = true;
					return;
				}

				switch (e.PropId)
				{
					case PropertyConstants.Minimum:
						this.OnMinimumChanged (EventArgs.Empty);
						return;
					case PropertyConstants.Maximum:
						this.OnMaximumChanged (EventArgs.Empty);
						return;
					case PropertyConstants.SmallChange:
						this.OnSmallChangeChanged (EventArgs.Empty);
						return;
					case PropertyConstants.LargeChange:
						this.OnLargeChangeChanged (EventArgs.Empty);
						return;
					case PropertyConstants.Value:
						this.OnValueChanged (EventArgs.Empty);
						return;			
				}
			}
			/// <summary>
			/// Performs layout and invalidation after resume
			/// </summary>
			protected override void UpdateAfterResume()
			{
				base.UpdateAfterResume ();
				this.PerformLayout();
				this.Invalidate();
			}
			/// <summary>
			/// Raises the ValueChanged that a Value change made while suspended has held back, once the
			/// last Resume ends the suspension
			/// </summary>
			/// <param name="update">Determines whether to perform layout.</param>
			public override void Resume(bool update)
			{
				base.Resume (update);
				if(this.m_SuspendCount == 0 && this.m_ValueChangedWhileSuspended)
				{
					this.m_ValueChangedWhileSuspended = false;
					this.OnValueChanged(EventArgs.Empty);
				}
			}
			#endregion

			#region Properties

			/// <summary>
			/// Gets or sets the Minimum member of the range element.
			/// </summary>
			[Description("Gets or sets the Minimum member of the range element.")]
			public virtual int Minimum
			{
				get
				{
					return this.m_Minimum;
				}
				set
				{
					// Minimum is never negative. A negative value is raised to 0 before the
					// equality check.
					value = Math.Max (0, value);

					if(this.Minimum == value)
						return;

					NPropertyChangingEventArgs ea = new NPropertyChangingEventArgs(PropertyNames.PropMinimum, value);
					this.OnPropertyChanging (ea);
					if(ea.Cancel)
						return;
					// A changing handler may replace the proposed value. The replacement is stored
					// as is and skips the non-negative rule above.
					value = (int)ea.NewValue;
				
					this.m_Minimum = value;
					// Keeps Minimum <= Maximum and Value >= Minimum. These go through the public
					// setters, so each raises its own changing and changed notifications before
					// this one.
					if(this.m_Maximum < value)
						this.Maximum = value;
					if(value > this.m_Value)
						this.Value = value;

					this.OnPropertyChanged (new NPropertyChangedEventArgs(PropertyNames.PropMinimum, PropertyConstants.Minimum));
				}
			}
			/// <summary>
			/// Gets or sets the Maximum member of the range element.
			/// </summary>
			[Description("Gets or sets the Maximum member of the range element.")]
			public virtual int Maximum
			{
				get
				{
					return this.m_Maximum;
				}
				set
				{
					if(this.Maximum == value)
						return;

					NPropertyChangingEventArgs ea = new NPropertyChangingEventArgs(PropertyNames.PropMaximum, value);
					this.OnPropertyChanging (ea);
					if(ea.Cancel)
						return;
					value = (int)ea.NewValue;
			
					this.m_Maximum = value;
					// Keeps Maximum >= Minimum and Value <= Maximum. Lowering Maximum below
					// Minimum drags Minimum down with it.
					if(this.m_Minimum > value)
						this.Minimum = value;
					if(value < this.m_Value)
						this.Value = value;

					this.OnPropertyChanged (new NPropertyChangedEventArgs(PropertyNames.PropMaximum, PropertyConstants.Maximum));
				}
			}
			/// <summary>
			/// Gets or sets the SmallChange member of the range element.
			/// </summary>
			[Description("Gets or sets the SmallChange member of the range element.")]
			public virtual int SmallChange
			{
				get
				{
					return this.m_SmallChange;
				}
				set
				{
					value = Math.Max (1, value);
					// SmallChange is kept between 1 and LargeChange. With LargeChange 10, setting
					// 25 stores 10 and setting 0 stores 1.
					value = Math.Min (value, this.m_LargeChange);

					if(this.SmallChange == value)
						return;

					NPropertyChangingEventArgs ea = new NPropertyChangingEventArgs(PropertyNames.PropSmallChange, value);
					this.OnPropertyChanging (ea);
					if(ea.Cancel)
						return;
					value = (int)ea.NewValue;
			
					this.m_SmallChange = value;

					this.OnPropertyChanged (new NPropertyChangedEventArgs(PropertyNames.PropSmallChange, PropertyConstants.SmallChange));
				}
			}
			/// <summary>
			/// Gets or sets the LargeChange member of the range element.
			/// </summary>
			[Description("Gets or sets the LargeChange member of the range element.")]
			public virtual int LargeChange
			{
				get
				{
					return this.m_LargeChange;
				}
				set
				{
					value = Math.Max (1, value);
					// LargeChange is capped at the span of the range. With Minimum 0 and Maximum
					// 100 it is at most 100. When Maximum equals Minimum the span is 0, and the
					// Min/Max order leaves 0.
					value = Math.Min (value, this.m_Maximum - this.m_Minimum);

					if(this.LargeChange == value)
						return;

					NPropertyChangingEventArgs ea = new NPropertyChangingEventArgs(PropertyNames.PropLargeChange, value);
					this.OnPropertyChanging (ea);
					if(ea.Cancel)
						return;
					value = (int)ea.NewValue;
			
					this.m_LargeChange = value;

					this.OnPropertyChanged (new NPropertyChangedEventArgs(PropertyNames.PropLargeChange, PropertyConstants.LargeChange));
				}
			}
			/// <summary>
			/// Gets or sets the Value member of the range element.
			/// </summary>
			[Description("Gets or sets the Value member of the range element.")]
			public virtual int Value
			{
				get
				{
					return this.m_Value;
				}
				set
				{
					if(this.Value == value)
						return;

					int oldValue = this.m_Value;

					// Clamp value
					this.ClampValue(ref value);

					// The value is compared again after clamping, because an out-of-range request
					// may clamp back to the current value.
					if(value == oldValue)
						return;

					NPropertyChangingEventArgs ea = new NPropertyChangingEventArgs(PropertyNames.PropValue, value);
					this.OnPropertyChanging (ea);
					if(ea.Cancel)
						return;

					// The value a changing handler substitutes here is stored without being
					// clamped again.
					value = (int)ea.NewValue;
					
					// Finally Set Value
					this.m_Value = value;
					this.OnPropertyChanged (new NPropertyChangedEventArgs(PropertyNames.PropValue, PropertyConstants.Value));
				}
			}

			/// <summary>
			/// Determines whether serialization should be performed
			/// </summary>
			protected virtual bool ShouldSerializeMinimum()
			{
				// The ShouldSerialize defaults below mirror InitializeDefault, so only values that
				// differ from 0, 100, 1, 10 and 0 are written.
				return this.Minimum != 0;
			}
			/// <summary>
			/// Determines whether serialization should be performed
			/// </summary>
			protected virtual bool ShouldSerializeMaximum()
			{
				return this.Maximum != 100;
			}
			/// <summary>
			/// Determines whether serialization should be performed
			/// </summary>
			protected virtual bool ShouldSerializeSmallChange()
			{
				return this.SmallChange != 1;
			}
			/// <summary>
			/// Determines whether serialization should be performed
			/// </summary>
			protected virtual bool ShouldSerializeLargeChange()
			{
				return this.LargeChange != 10;
			}
			/// <summary>
			/// Determines whether serialization should be performed
			/// </summary>
			protected virtual bool ShouldSerializeValue()
			{
				return this.Value != 0;
			}
			#endregion
		}
			#endregion
	}
}
