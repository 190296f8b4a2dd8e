using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.Serialization;
using System.Security.Permissions;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	#region NProgressBarProperties

	/// <summary>
	/// Class exposing design-time properties for the NProgressBar.
	/// </summary> 
	[TypeConverterAttribute(typeof(ExpandableObjectConverter))]
	[Serializable]
	public class NProgressBarProperties : IDisposable, ISerializable
	{
		#region Constructors
		/// <summary>
		/// Constructor
		/// </summary>
		public NProgressBarProperties()
		{
			m_evHandlerList = new EventHandlerList();
			m_Orientation = Orientation.Horizontal;
			m_Style = ProgressBarStyle.Solid;
			segmentsEnabled = false;
			showTextEnabled = false;
			m_sText = "";
			minimumValue = 0;
			maximumValue = 100;
			currentValue = 0;
			stepSize = 1;
			segmentStepWidth = 20;
		}
		#endregion

		#region Fields

		/// <summary>
		/// Indicates the orientation of the progress bar.
		/// </summary>
		internal Orientation m_Orientation;
	

		/// <summary>
		/// The style of the  progress bar.
		/// </summary>
		internal ProgressBarStyle m_Style;

		/// <summary>
		/// The minimum value of the range.
		/// </summary>
		internal int minimumValue;

		/// <summary>
		/// The maximum value of the range.
		/// </summary>
		internal int maximumValue;

		/// <summary>
		/// The step amount.
		/// </summary>
		internal int stepSize;

		/// <summary>
		/// The current position within the range.
		/// </summary>
		internal int currentValue;


		/// <summary>
		/// The width of a single segment.
		/// </summary>
		internal int segmentStepWidth;


		/// <summary>
		/// Indicates whether the progress bar is segmented.
		/// </summary>
		internal bool segmentsEnabled;

		/// <summary>
		/// Indicates whether the progress bar displays text.
		/// </summary>
		internal bool showTextEnabled;

		/// <summary>
		/// The text displayed by the progress bar.
		/// </summary>
		internal string m_sText;


		/// <summary>
		/// List of delegates
		/// </summary>
		[NonSerialized]
		private EventHandlerList m_evHandlerList;

		/// <summary>
		/// Boolean indicating whether the object is disposed
		/// </summary>
		[NonSerialized]
		internal bool disposed = false;

		/// <summary>
		/// The event key for the OnPropertyChanged event
		/// </summary>
		[NonSerialized]
		private static readonly object EventPropertyChanged = new object();
		#endregion
	
		#region Events
		/// <summary>
		/// Event is called when a property is changed
		/// </summary>
		public event PropertyChangedEventHandler PropertyChanged
		{
			add 
			{
				m_evHandlerList.AddHandler(EventPropertyChanged, value);
			}
			remove 
			{
				m_evHandlerList.RemoveHandler(EventPropertyChanged, value);
			}
		}


		#endregion

		#region Methods
		/// <summary>
		/// Copies the values of props to this NProgressBarProperties
		/// </summary>
		public void Copy(NProgressBarProperties props)
		{
			// Raises no PropertyChanged, even when values change.
			NUISystem.CopyFields(props, this);
		}

		/// <summary>
		/// Returns a string representing the NProgressBarProperties
		/// </summary>
		public override string ToString()
		{
			return "ProgressBar Properties";
		}

		/// <summary>
		/// Called when a property is changed
		/// </summary>
		/// <param name="propName">The name of the changed property</param>
		protected virtual void OnPropertyChanged(string propName)
		{
			// EventHandlerList returns null when nobody has subscribed. Several subscribers are
			// combined into one multicast delegate.
			PropertyChangedEventHandler handler = m_evHandlerList[EventPropertyChanged] as PropertyChangedEventHandler;
			if (handler == null)
				return;

			handler(this, new PropertyChangedEventArgs(propName));
		}
		#endregion
	
		#region IDisposable Implementation
		/// <summary>
		/// IDisposable implementation
		/// </summary>
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Finalizer
		/// </summary>
		~NProgressBarProperties()
		{
			Dispose(false);
		}

		/// <summary>
		/// Virtual dispose
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			// Repeated Dispose calls return here, so the handler list is disposed at most once.
			if (disposed)
				return;
			// The handler list is managed, so it is disposed only on the Dispose path, never from
			// the finalizer.
			if (disposing)
			{
				if (m_evHandlerList != null)
				{
					m_evHandlerList.Dispose();
				}
			}

			disposed = true;
		}
		#endregion

		#region ISerializable Implementation

		public void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			// These keys are the stored format and must match those read in the serialization
			// constructor. Renaming one breaks loading of data saved earlier.
			info.AddValue("segments", segmentsEnabled);
			info.AddValue("maximum", maximumValue);
			info.AddValue("minimum", minimumValue);
			info.AddValue("segmentStep", segmentStepWidth);
			info.AddValue("step", stepSize);
			info.AddValue("value", currentValue);
			// Enums are stored as their int values and cast back when read.
			info.AddValue("orientation", (int)m_Orientation);
			info.AddValue("style", (int)m_Style);
			info.AddValue("text", m_sText);
			info.AddValue("showText", showTextEnabled);
		}

		protected NProgressBarProperties(SerializationInfo info, StreamingContext context)
		{
			// Runs instead of the public constructor, so the handler list must be recreated here.
			// It is NonSerialized, and adding or removing a PropertyChanged handler would
			// otherwise throw.
			m_evHandlerList = new EventHandlerList();
			// GetBoolean/GetInt32/GetString throw when a key is absent. The catch then keeps the
			// fields read so far, and the rest stay at 0, false or null rather than the public
			// constructor's defaults.
			try
			{
				segmentsEnabled = info.GetBoolean("segments");
				maximumValue = info.GetInt32("maximum");
				minimumValue = info.GetInt32("minimum");
				segmentStepWidth = info.GetInt32("segmentStep");
				stepSize = info.GetInt32("step");
				currentValue = info.GetInt32("value");
				m_Orientation = (Orientation)info.GetInt32("orientation");
				m_Style = (ProgressBarStyle)info.GetInt32("style");
				m_sText = info.GetString("text");
				showTextEnabled = info.GetBoolean("showText");
			}
			catch
			{
				// do nothing
			}
		}
		#endregion

		#region Properties

		#region Data
		/// <summary>
		/// Gets or sets the minimum value of the range.
		/// </summary>
		[DefaultValue(0)]
		[Description("Gets or sets the minimum value of the range.")]
		[Category("Nevron.ProgressBarProperties")]
		public int Minimum
		{
			get
			{
				return minimumValue;
			}
			set
			{
				if (value < 0)
					throw new ArgumentException("The minimum is 0.");

				if (minimumValue == value)
					return;

				// Raising Minimum above Maximum drags Maximum up, and Value is clamped, so Minimum
				// <= Value <= Maximum still holds. Example: 0..100 at 10, Minimum = 150 gives
				// 150..150 at 150. Only "Minimum" is raised.
				if (maximumValue < value)
					maximumValue = value;

				minimumValue = value;

				if (currentValue < minimumValue)
					currentValue = minimumValue;

				OnPropertyChanged("Minimum");
			}
		}

		/// <summary>
		/// Gets or sets the maximum value of the range.
		/// </summary>
		[DefaultValue(100)]
		[Description("Gets or sets the maximum value of the range.")]
		[Category("Nevron.ProgressBarProperties")]
		public int Maximum
		{
			get
			{
				return maximumValue;
			}
			set
			{
				if (maximumValue == value)
					return;

				// Lowering Maximum below Minimum pulls Minimum down. Example: 20..100 at 50,
				// Maximum = 10 gives 10..10 at 10. Only "Maximum" is raised, although Minimum and
				// Value may change too.
				if (minimumValue > value)
					minimumValue = value;

				maximumValue = value;

				if (currentValue > maximumValue)
					currentValue = maximumValue;

				OnPropertyChanged("Maximum");
			}
		}

		/// <summary>
		/// Gets or sets the current position of the NProgressBar.
		/// </summary>
		[DefaultValue(0)]
		[Description("Gets or sets the current position of the NProgressBar.")]
		[Category("Nevron.ProgressBarProperties")]
		public int Value
		{
			get
			{
				return currentValue;
			}
			set
			{
				// The equality test comes before the range test, so reassigning the current value
				// never throws and raises no event.
				if (currentValue == value)
					return;

				if (value < minimumValue || value > maximumValue)
					throw new ArgumentException("The specified value must be within the minimum and maximum range.");
				
				currentValue = value;

				OnPropertyChanged("Value");
			}
		}


		/// <summary>
		/// Gets or sets the amount with which to increase the position of the NProgressBar due to a call PerformStep() method.
		/// </summary>
		[DefaultValue(1)]
		[Description("Gets or sets the amount with which to increase the position of the NProgressBar due to a call PerformStep() method.")]
		[Category("Nevron.ProgressBarProperties")]
		public int Step
		{
			get
			{
				return stepSize;
			}
			set
			{
				if (stepSize == value)
					return;
				
				stepSize = value;

				OnPropertyChanged("Step");
			}
		}

		/// <summary>
		/// Gets or sets the width of a single segment(works if NProgressBar.Style == ProgressBarStyle.Segments).
		/// </summary>
		[DefaultValue(20)]
		[Description("Gets or sets the width of a single segment(works if NProgressBar.Style == ProgressBarStyle.Segments).")]
		[Category("Nevron.ProgressBarProperties")]
		public int SegmentStep
		{
			get
			{
				return segmentStepWidth;
			}
			set
			{
				if (segmentStepWidth == value)
					return;

				// Widths below 4 throw; the default is 20.
				if (value < 4)
					throw new ArgumentException("Minimum segment step is 4.");

				segmentStepWidth = value;

				OnPropertyChanged("Segmentstep");
			}
		}

		#endregion

		#region Design
		/// <summary>
		/// Gets or sets the orientation of the NProgressBar.
		/// </summary>
		[DefaultValue(Orientation.Horizontal)]
		[Description("Gets or sets the orientation of the NProgressBar.")]
		[Category("Nevron.ProgressBarProperties")]
		public Orientation Orientation
		{
			get
			{
				return m_Orientation;
			}
			set
			{
				if (m_Orientation == value)
					return;

				m_Orientation = value;

				OnPropertyChanged("Orientation");
			}
		}
		
		/// <summary>
		/// Gets or sets the style of the NProgressBar.
		/// </summary>
		[DefaultValue(ProgressBarStyle.Solid)]
		[Description("Gets or sets the style of the NProgressBar.")]
		[Category("Nevron.ProgressBarProperties")]
		public ProgressBarStyle Style
		{
			get
			{
				return m_Style;
			}
			set
			{
				if (m_Style == value)
					return;

				m_Style = value;

				OnPropertyChanged("Style");				
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the NProgressBar will segmented.
		/// </summary>
		[DefaultValue(false)]
		[Description("Gets or sets a value indicating whether the NProgressBar will segmented.")]
		[Category("Nevron.ProgressBarProperties")]
		public bool Segments
		{
			get
			{
				return segmentsEnabled;
			}
			set
			{
				if (segmentsEnabled == value)
					return;

				segmentsEnabled = value;

				OnPropertyChanged("Segments");
				
			}
		}

		/// <summary>
		/// Gets or sets a value whether the NProgressBar will display text.
		/// </summary>
		[DefaultValue(false)]
		[Description("Gets or sets a value whether the NProgressBar will display text.")]
		[Category("Nevron.ProgressBarProperties")]
		public bool ShowText
		{
			get
			{
				return showTextEnabled;
			}
			set
			{
				if (showTextEnabled == value)
					return;

				showTextEnabled = value;

				OnPropertyChanged("ShowText");				
			}
		}


		/// <summary>
		/// Gets or sets the text to be displayed by the NProgressBar. 
		/// If null and ShowText is true the NProgressBar will display 
		/// the percentage of ist progress.
		/// </summary>
		[DefaultValue(false)]
		[Description("Gets or sets the text to be displayed by the NProgressBar. If null and ShowText is true the NProgressBar will display the percentage of ist progress.")]
		[Category("Nevron.ProgressBarProperties")]
		public string Text
		{
			get
			{
				return m_sText;
			}
			set
			{
				// There is no equality check, so every assignment, even of the same string, raises
				// PropertyChanged.
				m_sText = value;
				OnPropertyChanged("Text");				
			}
		}
		#endregion

		#endregion
	}
	#endregion
}
