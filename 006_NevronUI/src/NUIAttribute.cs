using System;
using System.ComponentModel;
using System.Runtime.Serialization;
using Nevron.Dom;

namespace Nevron.UI
{
#region NUIAttribute class
/// <summary>
/// Base class of all UI attributes used in Nevron Vision for .NET.
/// </summary>
[Serializable]
[TypeConverter(typeof(ExpandableObjectConverter))]
public abstract class NUIAttribute : NAttribute
{
	#region Constructors
	/// <summary>
	/// Constructor.
	/// </summary>
	public NUIAttribute()
	{
		// The handler list belongs to this instance only. It is not serialized, so a deserialized
		// attribute has no list unless one is recreated.
		m_EventsList = new EventHandlerList();
	}
	#endregion

	#region Events
	private static readonly object EventPropertyChanging  = new object();

	/// <summary>
	///  Occurs when the value of a property should be changed.
	/// </summary>
	public event NPropertyChangingEventHandler PropertyChanging
	{
		add { m_EventsList.AddHandler(EventPropertyChanging, value); }
		remove { m_EventsList.RemoveHandler(EventPropertyChanging, value); }
	}


	private static readonly object EventPropertyChanged  = new object();

	/// <summary>
	///  Occurs when the value of a property has been changed.
	/// </summary>
	public event NPropertyChangedEventHandler PropertyChanged
	{
		add { m_EventsList.AddHandler(EventPropertyChanged, value); }
		remove { m_EventsList.RemoveHandler(EventPropertyChanged, value); }
	}
	#endregion

	#region Public Methods

	/// <summary>
	/// Clears all event handlers associated with the attribute.
	/// </summary>
	public void ClearEvents()
	{
		m_EventsList.Dispose();
	}
	#endregion

	#region Overrides

	/// <summary>
	/// Calls the event handler which is associated with the event
	/// if such exists.
	/// </summary>
	/// <param name="propertyName">A string value that designates the property which value is about to be changed.</param>
	/// <param name="newValue">An object value that will be the new property value.</param>
	/// <returns>
	/// 	<c>true</c> if the change should be made, <c>false</c> otherwise.
	/// </returns>
	protected override bool OnPropertyChanging(string propertyName, object newValue)
	{
		// Call the base implementation
		bool result = base.OnPropertyChanging(propertyName, newValue);

		// The base result is computed first. Subscribers can only veto a change; they can never
		// turn a false result into true.
		NPropertyChangingEventHandler eventHandler  = (NPropertyChangingEventHandler)m_EventsList[EventPropertyChanging];

		if (eventHandler == null)
			return result;

		NPropertyChangingEventArgs eventArgs = new NPropertyChangingEventArgs(propertyName, newValue);

		eventHandler(this, eventArgs); 

		// A single subscriber setting cancel vetoes the change, even when the base allowed it.
		if (eventArgs.m_Cancel)
			return false;

		return result;
	}	


	/// <summary>
	/// Calls the event handler which is associated with the event
	/// if such exists.
	/// </summary>
	/// <param name="propertyName">A string value that designates the property that changed.</param>
	protected override void OnPropertyChanged(string propertyName)
	{
		// Call the base implementation
		base.OnPropertyChanged(propertyName);

		// The base implementation is notified before subscribers, so they see its effects.
		NPropertyChangedEventHandler eventHandler  = (NPropertyChangedEventHandler)m_EventsList[EventPropertyChanged];

		if (eventHandler == null)
			return;

		NPropertyChangedEventArgs eventArgs = new NPropertyChangedEventArgs(propertyName);

		eventHandler(this, eventArgs); 
	}	
	#endregion

	#region Hidden Members
	[NonSerialized]
	internal EventHandlerList m_EventsList;

	[OnDeserialized]
	private void OnDeserializedRecreateEvents(StreamingContext context)
	{
		m_EventsList = new EventHandlerList();
	}
	#endregion
}
#endregion
}
