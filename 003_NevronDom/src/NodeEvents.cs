namespace Nevron.Dom
{
	using System;
	using System.ComponentModel;

	#region NNodeEventArgs
	/// <summary>
	/// Provides infomartion about an event that occurs within a node.
	/// </summary>
	public class NNodeEventArgs : EventArgs
	{
		#region Constructors	
		/// <summary>
		/// Creates a new instance of NNodeEventArgs and sets the node that the event has occurred on.
		/// </summary>
		/// <param name="node">The node where the event has occurred.</param>
		public NNodeEventArgs(INNode node)
		{
			// The fields are public and writable, so a listener may change them before the next
			// listener sees the args.
			this.Node = node;
		}
		#endregion

		#region Data Members
		/// <summary>
		/// The node where the event has occurred.
		/// </summary>
		public INNode Node;
		#endregion
	};
	#endregion

	#region NNodeCancelEventArgs

	/// <summary>
	/// Provides information about an event that occurs within a node and can be cancelled.
	/// </summary>
	public class NNodeCancelEventArgs : CancelEventArgs 
	{
		#region Constructors
		/// <summary>
		/// Creates a new NNodeCancelEventArgs instnace and sets the node on which the event has occurred.
		/// </summary>
		/// <param name="node">The node where the event has ocurred.</param>
		public NNodeCancelEventArgs(INNode node)
		{
			this.Node = node;
		}
		#endregion

		#region Data Members
		/// <summary>
		/// The node where the event has occurred.
		/// </summary>
		public INNode Node;
		#endregion
	}
	#endregion

	#region NNodePropertyEventArgs
	/// <summary>
	/// Provides information about a node property change event.
	/// </summary>
	public class NNodePropertyEventArgs : NNodeEventArgs 
	{
		#region Constructors
		/// <summary>
		/// Creates a new instance of NNodePropertyEventArgs and sets the node and the property name.
		/// </summary>
		/// <param name="node">The node who's property has changed.</param>
		/// <param name="propertyName">The name of the property that has changed.</param>
		public NNodePropertyEventArgs(INNode node, string propertyName)
			: base(node)
		{
			this.PropertyName = propertyName;
		}
		#endregion

		#region Data Members
		/// <summary>
		/// The name of the changed property.
		/// </summary>
		public string PropertyName;
		#endregion
	}
	#endregion

	#region NNodePropertyCancelEventArgs
	/// <summary>
	/// Provides information about a node property change event that can be cancelled.
	/// </summary>
	public class NNodePropertyCancelEventArgs : NNodeCancelEventArgs
	{
		#region Constructors
		/// <summary>
		/// Creates a new instance of NNodePropertyCancelEventArgs and sets the node, property name and a new value for the property.
		/// </summary>
		/// <param name="node">The node where the property changes.</param>
		/// <param name="propertyName">The name of the property that will be changed.</param>
		/// <param name="newValue">The new value for the property.</param>
		public NNodePropertyCancelEventArgs(INNode node, string propertyName, object newValue)
			: base(node)
		{
			this.PropertyName = propertyName;
			this.NewValue = newValue;
		}
		#endregion

		#region Data Members
		/// <summary>
		/// The name of the property that will be changed.
		/// </summary>
		public string PropertyName;
		
		/// <summary>
		/// The new value for the property.
		/// </summary>
		public object NewValue;
		#endregion
	}
	#endregion

	#region NChildNodeEventArgs
	/// <summary>
	/// Provides information about any event that involves a parent and a child node and occurs 
	/// either on the parent ot the child node.
	/// </summary>
	public class NChildNodeEventArgs : NNodeEventArgs 
	{
		#region Constructors
		/// <summary>
		/// Creates a new instance of NChildNodeEventArgs and sets the parent and child nodes. 
		/// </summary>
		/// <param name="node">The parent node.</param>
		/// <param name="child">The child node.</param>
		public NChildNodeEventArgs(INNode node, INNode child)
			:base(node)
		{
			this.Child = child;
		}
		#endregion

		#region Data Members
		/// <summary>
		/// The child node.
		/// </summary>
		public INNode Child;
		#endregion
	}
	#endregion

	#region NNodeAttributeEventArgs

	/// <summary>
	/// Provides information about an event that occurs on a node attribute.
	/// </summary>
	public class NNodeAttributeEventArgs : NNodeEventArgs 
	{
		#region Constructors
		/// <summary>
		/// Creates a new instance of NNodeAttributeEventArgs and sets the parent node and the attribute name.
		/// </summary>
		/// <param name="node">The node that own the attribute.</param>
		/// <param name="attributeName">The name of the attribute.</param>
		public NNodeAttributeEventArgs(INNode node, string attributeName)
			:base(node)
		{
			this.AttributeName = attributeName;
		}
		#endregion

		#region Data Members
		/// <summary>
		/// The name of the attribute.
		/// </summary>
		public string AttributeName;
		#endregion
	}
	#endregion

	#region NNodeAttributeCancelEventArgs

	/// <summary>
	/// Provides information about an attribute event that can be cancelled.
	/// </summary>
	public class NNodeAttributeCancelEventArgs : NNodeCancelEventArgs 
	{
		#region Constructors
		/// <summary>
		/// Creates a new instance of NNodeAtttributeCancelEventArgs and sets the node and the attribute name.
		/// </summary>
		/// <param name="node">The node that holds the attribute.</param>
		/// <param name="attributeName">The name of the attribute.</param>
		public NNodeAttributeCancelEventArgs(INNode node, string attributeName)
			:base(node)
		{
			this.AttributeName = attributeName;
		}
		#endregion

		#region Data Members
		/// <summary>
		/// The name of the attribute.
		/// </summary>
		public string AttributeName;
		#endregion
	}
	#endregion

	#region NNodeAttributePropertyEventArgs

	/// <summary>
	/// Provides information about an event that occurs on an attribute property.
	/// </summary>
	public class NNodeAttributePropertyEventArgs : NNodeAttributeEventArgs 
	{
		#region Constructors
		/// <summary>
		/// Creates a new instnace of NNodeAttributePropertyCancelEventArgs and sets the node, attribute and 
		/// property names.
		/// </summary>
		/// <param name="node">The node that holds the attribute property.</param>
		/// <param name="attributeName">The name of the attribute that holds the property.</param>
		/// <param name="propertyName">The name of the attribute property.</param>
		public NNodeAttributePropertyEventArgs(INNode node, string attributeName, string propertyName)
			: base(node, attributeName)
		{
			this.PropertyName = propertyName;
		}
		#endregion

		#region Data Members
		/// <summary>
		/// The name of the attribute property.
		/// </summary>
		public string PropertyName;
		#endregion
	};
	#endregion

	#region NNodeAttributePropertyCancelEventArgs

	/// <summary>
	/// Provides information about an event that occurs on an attribute property can be cancelled.
	/// </summary>
	public class NNodeAttributePropertyCancelEventArgs : NNodeAttributeCancelEventArgs
	{
		#region Constructors
		/// <summary>
		/// Creates a new instance of NNodeAttributePropertyCancelEventArgs and sets the node, attribute and property names.
		/// </summary>
		/// <param name="node">The node that holds the attribute property.</param>
		/// <param name="attributeName">The name of the attribute that holds the property.</param>
		/// <param name="propertyName">The name of the attribute property.</param>
		/// <param name="newValue">The new value for the property.</param>
		public NNodeAttributePropertyCancelEventArgs(INNode node, string attributeName, string propertyName, object newValue)
			: base(node, attributeName)
		{
			this.PropertyName = propertyName;
			this.NewValue = newValue;
		}
		#endregion

		#region Data Members
		/// <summary>
		/// The name of the attribute property.
		/// </summary>
		public string PropertyName;		

		/// <summary>
		/// The new value for the property.
		/// </summary>
		public object NewValue;
		#endregion
	}
	#endregion
}
