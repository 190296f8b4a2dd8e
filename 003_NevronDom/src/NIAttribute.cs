using System;

namespace Nevron.Dom
{
	#region INAttribute

	/// <summary>
	/// INAttribute is the interface implemented by element attributes.
	/// </summary>
	public interface INAttribute : ICloneable
	{
		/// <summary>
		/// Gets the name of the attribute.
		/// </summary>
		string AttributeName
		{
			// AttributeName is the short name, and FullAttributeName is the name that identifiers
			// and observers use.
			get;
		}
		/// <summary>
		/// Gets the full name of the attribute.
		/// </summary>
		string FullAttributeName
		{
			get;
		}
		/// <summary>
		/// Gets the container hosting the attribute.
		/// </summary>
		INAttributeContainer AttributeContainer
		{
			get;
		}
	}

	#endregion

	#region INAttributeContainer

	/// <summary>
	/// INAttributeContainer is the interface implemented by objects that host attributes.
	/// </summary>
	public interface INAttributeContainer
	{
		/// <summary>
		/// Gets the list of hosted attributes.
		/// </summary>
		NAttributeList Attributes
		{
			// GetAttributeByName returns null when no attribute has the name. History operations
			// rely on that null to detect a missing attribute.
			get;
		}
		/// <summary>
		/// Gets the name under which a given attribute is hosted.
		/// </summary>
		/// <param name="attribute">The attribute to look for.</param>
		/// <returns>The name of the attribute.</returns>
		string GetAttributeName(INAttribute attribute);
		/// <summary>
		/// Gets an attribute by its name.
		/// </summary>
		/// <param name="attributeName">The attribute name to look for.</param>
		/// <returns>An instance of INAttribute or null.</returns>
		INAttribute GetAttributeByName(string attributeName);
		/// <summary>
		/// Sets an attribute by its name.
		/// </summary>
		/// <param name="attributeName">The attribute name.</param>
		/// <param name="attribute">The attribute to set.</param>
		void SetAttributeByName(string attributeName, INAttribute attribute);
	}

	#endregion

	#region INAttributeObserver

	/// <summary>
	/// INAttributeObserver is the interface implemented by objects notified of attribute changes.
	/// </summary>
	public interface INAttributeObserver
	{
		/// <summary>
		/// Called when an attribute property is about to change.
		/// </summary>
		/// <param name="attributeFullName">The full name of the attribute.</param>
		/// <param name="propertyName">The name of the changing property.</param>
		/// <param name="newValue">The new value of the property.</param>
		/// <returns>True if the change is allowed or false otherwise.</returns>
		bool OnAttributePropertyChanging(string attributeFullName, string propertyName, object newValue);
		/// <summary>
		/// Called when an attribute property has changed.
		/// </summary>
		/// <param name="attributeFullName">The full name of the attribute.</param>
		/// <param name="propertyName">The name of the changed property.</param>
		void OnAttributePropertyChanged(string attributeFullName, string propertyName);
		/// <summary>
		/// Called when an attribute has changed.
		/// </summary>
		/// <param name="attributeFullName">The full name of the attribute.</param>
		void OnAttributeChanged(string attributeFullName);
	}

	#endregion

	#region INHistoryCallback

	/// <summary>
	/// INHistoryCallback is the interface implemented by objects notified by the history service.
	/// </summary>
	public interface INHistoryCallback
	{
		/// <summary>
		/// Called before the state is changed from the history.
		/// </summary>
		/// <param name="hint">The state change hint.</param>
		void OnStateChangingFromHistory(string hint);
		/// <summary>
		/// Called after the state has been changed from the history.
		/// </summary>
		/// <param name="hint">The state change hint.</param>
		void OnStateChangedFromHistory(string hint);
		/// <summary>
		/// Called when a history action is executed.
		/// </summary>
		/// <param name="action">The action description.</param>
		void OnHistoryAction(string action);
	}

	#endregion

	#region IdentifierType

	/// <summary>
	/// Specifies the type of an identifier.
	/// </summary>
	public enum IdentifierType
	{
		/// <summary>
		/// Identifies an element.
		/// </summary>
		Element = 0,
		/// <summary>
		/// Identifies an attribute.
		/// </summary>
		Attribute = 1,
		/// <summary>
		/// Identifies an atom.
		/// </summary>
		Atom = 2,
		/// <summary>
		/// Identifies a hierarchical object.
		/// </summary>
		Hierarchical = 3
	}

	#endregion
}
