using Nevron.Utility;

namespace Nevron.Dom
{
	#region NGeneralCancelEvents

	/// <summary>
	/// Represents a method that will handle events fired by an INode instance.
	/// </summary>
	public delegate void NodeCancelEventHandler(NNodeCancelEventArgs args);
	/// <summary>
	/// Represents a method that will handle events fired by an INode instance.
	/// </summary>
	public delegate void NodeEventHandler(NNodeEventArgs args);
	/// <summary>
	/// Represents a method that will handle events fired by an INode instance.
	/// </summary>
	public delegate void NodePropertyCancelEventHandler(NNodePropertyCancelEventArgs args);
	/// <summary>
	/// Represents a method that will handle events fired by an INode instance.
	/// </summary>
	public delegate void NodePropertyEventHandler(NNodePropertyEventArgs args);
	/// <summary>
	/// Represents a method that will handle events fired by an INode instance.
	/// </summary>
	public delegate void ChildNodeEventHandler(NChildNodeEventArgs args);

	#endregion

	#region NGeneralAttributeEvents

	/// <summary>
    /// Represents a method that will handle events related to the attributes hosted by an INode instance.
    /// </summary>
    public delegate void NodeAttributeEventHandler(NNodeAttributeEventArgs args);
    
    /// <summary>
    /// Represents a method that will handle events, related to the properties of the attributes hosted by 
    /// an INode instance.
    /// </summary>
	public delegate void NodeAttributePropertyEventHandler(NNodeAttributePropertyEventArgs args);
    
    /// <summary>
    /// Represents a method that will handle cancelable event, related to the properties of the 
    /// attributes hosted by an INode instance.
    /// </summary>
	public delegate void NodeAttributePropertyCancelEventHandler(NNodeAttributePropertyCancelEventArgs args);
		
	#endregion

}
