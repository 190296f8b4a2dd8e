using System;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;

using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// Base class for all UI nodes.
	/// </summary>
	public abstract class NUINode : NDisposableObject, INUINode
	{
		#region Construction
		/// <summary>
		/// Constructor creating the UI node
		/// </summary>
		public NUINode()
		{
			m_State[NElementStateMasks.m_iStateConstructing] = false;
		}

		/// <summary>
		/// Default class constructor
		/// </summary>
		static NUINode()
		{
			// Each key is a unique object identity used only as a lookup key in the event handler
			// list. Two separate instances keep the changing and changed handlers apart.
			EVENT_ON_PROPERTY_CHANGING = new object();
			EVENT_ON_PROPERTY_CHANGED = new object();
		}
		#endregion

		#region INReferenceHolderMembers
		/// <summary>
		/// Updates the UI element's references duting deserialization.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void UpdateReferences(INReferenceProvider provider)
		{
			// The provider is stored even when it is null. This lets PerformDispose detach the
			// node by passing null.
			m_Provider = provider;
			
			if (provider != null)
			{
				// The parent is whatever the provider returns for INNode. It becomes null if the
				// provider returns nothing, or returns something that is not an INNode.
				m_Parent = provider.ProvideReference(typeof(INNode)) as INNode;
			}
            else
            {
				// Clearing the parent together with the provider ensures that a detached node
				// never bubbles events to its former container.
				m_Parent = null;
            }
		}

		/// <summary>
		/// Perform any operations requierd upon deserialization of NObject 
		/// that involve either creation of NonSerialized Objects
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void CreateNonSerializedObjects()
		{
		}

		/// <summary>
		/// Returns the refernce provider of this UI element
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual INReferenceProvider GetReferenceProvider()
		{
			return m_Provider;
		}

		#endregion

		#region INUINodeMembers
		/// <summary>
		/// Gets the parent node of this UI node.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode ParentNode
		{
			get
			{
				return m_Parent;
			}
		}

		/// <summary>
		/// Gets the root node in the node's hiearchy.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual INNode RootNode
		{
			get
			{
				// The walk starts at the parent, so a node without a parent gets null rather than
				// itself as its root.
				INNode node = m_Parent;
				while (node != null)
				{
					INNode parentNode = node.ParentNode;
					if (parentNode == null)
					{
						// The root is the first ancestor whose ParentNode is null. For example,
						// with parent P and grandparent G where G has no parent, the result is G.
						return node;
					}

					node = parentNode;
				}

				return null;
			}
		}

		/// <summary>
		/// Determines whether any of this node's parents is suspended.
		/// </summary>
		/// <returns>True if any of this node's parents is suspended, false otherwise.</returns>
		public virtual bool GetAnyParentSuspended()
		{
			// Only ancestors that implement INUINode can report suspension. The walk stops at the
			// first ancestor that does not, even if nodes higher up are suspended. This node's own
			// count is not checked.
			INUINode parentNode = m_Parent as INUINode;
			while (parentNode != null)
			{
				if (parentNode.IsSuspended)
				{
					return true;
				}

				parentNode = parentNode.ParentNode as INUINode;
			}

			return false;
		}

		/// <summary>
		/// Returns a flag denoting whether a given style state flag has been set.
		/// </summary>
		/// <param name="mask">State flag to test.</param>
		/// <returns>True if the given state flag is set, false otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool GetState(int mask)
		{
			return m_State[mask];
		}

		/// <summary>
		/// Determines whether this UI node contains a property entry with the given constant.
		/// </summary>
		/// <param name="propConstant">Constant to test.</param>
		/// <returns>True if this UI node contains a property entry with the given constant, false otherwise.</returns>
		public virtual bool ContainsPropEntry(int propConstant)
		{
			return m_Properties.Contains(propConstant);
		}

		/// <summary>
		/// Suspends this node. Use this to prevent update of the node's layout representation. 
		/// The suspend call must be balanced with a call to Resume.
		/// </summary>
		public virtual void Suspend()
		{
			m_SuspendCount++;
		}

		/// <summary>
		/// Resumes this node suspension.
		/// </summary>
		public virtual void Resume()
		{
			this.Resume(false);
		}

		/// <summary>
		/// Resumes this node suspension.
		/// </summary>
		/// <param name="update">A flag determining whether the node must be updated after the resume operation, 
		/// if the node is not suspended anymore.</param>
		public virtual void Resume(bool update)
		{
			// Resume is clamped at zero, so an unbalanced extra call is ignored instead of driving
			// the count negative. A later single Suspend then still suspends: three Suspends and
			// four Resumes leave the count at 0, not -1.
			m_SuspendCount--;
			m_SuspendCount = Math.Max(0, m_SuspendCount);

			// UpdateAfterResume runs only when the outermost Resume brings the count to zero and
			// the caller asked for it. Nested resumes never trigger it, and neither does a plain
			// Resume().
			if (m_SuspendCount == 0)
			{
				if (update == true)
				{
					this.UpdateAfterResume();
				}
			}
		}

		/// <summary>
		/// Gets a flag denoting whether this element is suspended
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool IsSuspended
		{
			get
			{
				// Any positive count means suspended. Nested Suspend calls need an equal number of
				// Resume calls.
				return m_SuspendCount != 0;
			}
		}

		/// <summary>
		/// This event is raised prior to node properties are changed.
		/// </summary>
		public event NPropertyChangingEventHandler PropertyChanging
		{
			add { Events.AddHandler(EVENT_ON_PROPERTY_CHANGING, value); }
			remove { Events.RemoveHandler(EVENT_ON_PROPERTY_CHANGING, value); }
		}

		/// <summary>
		/// This event is raised after some node properties are changed.
		/// </summary>
		public event NPropertyChangedEventHandler PropertyChanged
		{
			add { Events.AddHandler(EVENT_ON_PROPERTY_CHANGED, value); }
			remove { Events.RemoveHandler(EVENT_ON_PROPERTY_CHANGED, value); }
		}

		/// <summary>
		/// Bubbles property changing to the root of the document.
		/// </summary>
		public virtual void BubblePropertyChanging(INUINode sender, NPropertyChangingEventArgs e)
		{
			// Only a parent that is a node container receives the bubbled event. Any other parent
			// type ends the propagation silently.
			INUINodeContainer uiNodeContainer = m_Parent as INUINodeContainer;
			if (uiNodeContainer != null)
			{
				uiNodeContainer.OnChildPropertyChanging(sender, e);
			}
		}

		/// <summary>
		/// Bubbles property changed event to the root of the document.
		/// </summary>
		public virtual void BubblePropertyChanged(INUINode sender, NPropertyChangedEventArgs e)
		{
			INUINodeContainer uiNodeContainer = m_Parent as INUINodeContainer;
			if (uiNodeContainer != null)
			{
				uiNodeContainer.OnChildPropertyChanged(sender, e);
			}
		}

		/// <summary>
		/// Sets node state
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void SetNodeState(int key, bool value)
		{
			m_State[key] = value;
		}

		/// <summary>
		/// Initializes the instance to its initial state.
		/// </summary>
		protected override void InitializeDefault()
		{
			base.InitializeDefault();

			// State, properties and suspension data are NonSerialized. They must be rebuilt here
			// rather than restored from a stream.
			m_State = new BitVector32();

			//set default state
			m_State[NElementStateMasks.m_iStateShouldBubblePropertyChanged] = true;
			// The node counts as constructing until the constructor has run all InitializeDefault overrides.
			m_State[NElementStateMasks.m_iStateConstructing] = true;
			
			m_Properties = new NSequentialPropertyStorage();
		}

		/// <summary>
		/// Event handler called when the parent's properties are changing
		/// </summary>
		protected internal virtual void OnParentPropertyChanging(INNode sender,NPropertyChangingEventArgs e)
		{
		}

		/// <summary>
		/// Event handler called when the parent's properties are changed
		/// </summary>
		protected internal virtual void OnParentPropertyChanged(INNode sender, NPropertyChangedEventArgs e)
		{
		}

		/// <summary>
		/// Event handler called when the parent node has changed
		/// </summary>
		protected internal virtual void OnParentNodeChanged(EventArgs e)
		{
		}

		/// <summary>
		/// Raises the PropertyChanging event.
		/// </summary>
		protected virtual void OnPropertyChanging(NPropertyChangingEventArgs e)
		{
			// Bubbling of the changing notification is opt-in. InitializeDefault leaves this flag
			// cleared, which matches the DefaultValue(false) on ShouldBubblePropertyChanging.
			if (m_State[NElementStateMasks.m_iStateShouldBubblePropertyChanging])
			{
				BubblePropertyChanging(this, e);
			}

			// The handler of the parent chain can mark the event as handled. This node's own
			// PropertyChanging subscribers are then skipped, so bubbling always happens before
			// local notification.
			if (e.Cancel == true)
				return;

			NPropertyChangingEventHandler eventHandler = Events[EVENT_ON_PROPERTY_CHANGING] as NPropertyChangingEventHandler;
			if (eventHandler != null)
				eventHandler(this, e);
		}

		/// <summary>
		/// Raises the PropertyChanged event.
		/// </summary>
		protected virtual void OnPropertyChanged(NPropertyChangedEventArgs e)
		{
			//set dirtiness
			m_State[NElementStateMasks.m_iStatePrefferedSizeDirty] = true;
			// Every property change marks the preferred size and the render cache dirty. This
			// happens before any handler runs, so handlers that measure or render see the node as
			// dirty.
			m_State[NElementStateMasks.m_iStateRenderCacheDirty] = true;

			// This flag is set to true in InitializeDefault, so changed notifications bubble to
			// the parent container by default.
			if (m_State[NElementStateMasks.m_iStateShouldBubblePropertyChanged])
			{
				BubblePropertyChanged(this, e);
			}

			NPropertyChangedEventHandler eventHandler = Events[EVENT_ON_PROPERTY_CHANGED] as NPropertyChangedEventHandler;
			if (eventHandler != null)
				eventHandler(this, e);
		}

		/// <summary>
		/// Updates the node after a resume operation.
		/// </summary>
		protected virtual void UpdateAfterResume()
		{
		}

		/// <summary>
		/// Disposes the instance releasing all resources.
		/// </summary>
		protected override void PerformDispose()
		{
			base.PerformDispose();

			// Passing null clears both the provider and the parent. In derived elements it also
			// clears the document and the history service, so the disposed node holds no
			// references into the tree.
			this.UpdateReferences(null);

			// m_Properties is created in InitializeDefault, and this clear depends on that having
			// run.
			m_Properties.Clear();
		}

		/// <summary>
		/// Gets or sets a value whether this node will bubble its property changing event up in the parent chain.
		/// </summary>
		[Description("Gets or sets a value whether this node will bubble its property changing event up in the parent chain.")]
		[DefaultValue(false)]
		public bool ShouldBubblePropertyChanging
		{
			get
			{ 
				return m_State[NElementStateMasks.m_iStateShouldBubblePropertyChanging]; 
			}
			set
			{ 
				m_State[NElementStateMasks.m_iStateShouldBubblePropertyChanging] = value;
			}
		}

		/// <summary>
		/// Gets or sets a value whether this node will bubble its property changed event up in the parent chain.
		/// </summary>
		[Description("Gets or sets a value whether this node will bubble its property changed event up in the parent chain.")]
		[DefaultValue(true)]
		public bool ShouldBubblePropertyChanged
		{
			get
			{
				return m_State[NElementStateMasks.m_iStateShouldBubblePropertyChanged]; 
			}
			set
			{ 
				m_State[NElementStateMasks.m_iStateShouldBubblePropertyChanged] = value;
			}
		}
		#endregion

		#region Fields

		/// <summary>
		/// Holds the state of this style
		/// </summary>
		[NonSerialized]
		internal BitVector32 m_State;

		/// <summary>
		/// Holds this element's properties
		/// </summary>
		[NonSerialized]
		protected internal NSequentialPropertyStorage m_Properties;

		/// <summary>
		/// Holds the suspension count for the node
		/// </summary>
		[NonSerialized]
		internal int m_SuspendCount;

		/// <summary>
		/// The node's event handlers, created on first use
		/// </summary>
		protected EventHandlerList Events
		{
			get
			{
				if (m_EventHandlers == null)
					m_EventHandlers = new EventHandlerList();
				return m_EventHandlers;
			}
		}

		[NonSerialized]
		private EventHandlerList m_EventHandlers;

		/// <summary>
		/// A reference to this node's parent
		/// </summary>
		[NonSerialized]
		[NReferenceField]
		internal INNode m_Parent;

		/// <summary>
		/// Holds the parents reference provider
		/// </summary>
		[NonSerialized]
		[NReferenceField]
		internal INReferenceProvider m_Provider;

		/// <summary>
		/// Event id for the EVENT_ON_PROPERTY_CHANGING
		/// </summary>
		private static object EVENT_ON_PROPERTY_CHANGING;

		/// <summary>
		/// Event id for the EVENT_ON_PROPERTY_CHANGED
		/// </summary>
		private static object EVENT_ON_PROPERTY_CHANGED;
		#endregion
	}

	/// <summary>
	/// Base class for all UI elements. Provides an abstraction of the element layout, 
	/// enabling you to prepend custom code before, instead or after elements' layout.
	/// </summary>
	public abstract class NUIElementBase : NUINode, INUIElementBase
	{
		#region Construction
		/// <summary>
		/// Constructor creating the UI element
		/// </summary>
		public NUIElementBase()
		{

		}

		/// <summary>
		/// Returns a specific object reference from the UI elements's provider
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual object ProvideReference(Type referenceType)
		{
			// The element answers requests for its own type first. Only other types are forwarded
			// to its provider, and the result is null when there is no provider.
			if (referenceType.IsInstanceOfType(this))
				return this;

			if (m_Provider != null)
				return m_Provider.ProvideReference(referenceType);

			return null;
		}

		/// <summary>
		/// Updates the UI element's references duting deserialization.
		/// </summary>
		public override void UpdateReferences(INReferenceProvider provider)
		{
			// The base call sets the provider and the parent first. Document and history service
			// are then resolved from the same provider.
			base.UpdateReferences(provider);
			
			if (provider != null)
			{
				m_Document = provider.ProvideReference(typeof(INDocument)) as INDocument;
				m_ElementHistoryService = provider.ProvideReference(typeof(NElementHistoryService)) as NElementHistoryService;
			}
			else
			{
				// These are cleared together with the parent, so a detached element keeps no
				// document or history service.
				m_Document = null;
				m_ElementHistoryService = null;
			}
		}
		#endregion

		#region NUIElementBaseMembers

		/// <summary>
		/// Clones this UI element
		/// </summary>
		/// <returns>A clone of this UI element.</returns>
		public virtual object Clone()
		{
			return null;
		}

		/// <summary>
		/// Gets or sets the Id of this element.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int Id
		{
			get
			{
				return m_Id;
			}
			set
			{
				//check for new value
				if (m_Id == value)
					return;

				//set new id
				m_Id = value;
			}
		}

		/// <summary>
		/// Creates a clone of this element with a new unique id
		/// </summary>
		/// <returns>A clone of this element with a new unique id.</returns>
		public virtual INElement CloneWithNewUniqueId(Hashtable mapUIds)
		{
			return null;
		}

		/// <summary>
		/// Gets or sets the element's tag value. This property is typically 
		/// used to bind application specific data to elements.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public object Tag
		{
			get
			{
				return m_Tag;
			}
			set
			{
				m_Tag = value;
			}
		}

		/// <summary>
		/// Determines whether this element contains UI element unique ids other than
		/// its document id. This methods is used internaly during clonning.
		/// </summary>
		public void ReplaceForeignUniqueIds(Hashtable mapUIds, bool makeNotFoundEmpty)
		{
		}

		/// <summary>
		/// Gets or sets a unique identifier for this element.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Guid UniqueId
		{
			get { return m_UniqueId; }
			set
			{
				m_UniqueId = value;
			}
		}

		/// <summary>
		/// Gets all generic attributes associated with this element.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[System.Xml.Serialization.XmlIgnore]
		public virtual NAttributeList Attributes
		{
			get
			{
				// A new empty list is returned on every call. Changes made to the returned list
				// are not kept by this element.
				return new NAttributeList();
			}
		}

		/// <summary>
		/// Gets the generic attribute with the given name.
		/// <param name="attributeName">Name of the attribute to return.</param>
		/// </summary>
		public virtual INAttribute GetAttributeByName(string attributeName)
		{
			// This lookup searches only the list from Attributes. In this class that list is
			// always empty, so the result depends on derived overrides.
			return NAttributeContainer.FindAttributeByName(attributeName, this.Attributes);
		}

		/// <summary>
		/// Gets the name of a given attribute.
		/// <param name="attribute">Attribute to evaluate.</param>
		/// </summary>
		public virtual string GetAttributeName(INAttribute attribute)
		{
			return string.Empty;
		}

		/// <summary>
		/// Sets the given generic attribute with the given name.
		/// <param name="attributeName">Name of the attribute to return.</param>
		/// <param name="attribute">Attribute to add.</param>
		/// </summary>
		public virtual void SetAttributeByName(string attributeName, INAttribute attribute)
		{
			NAttributeContainer.SetAttributeByName(this, attributeName, attribute);
		}

		/// <summary>
		/// Called when a property of a child attribute is about to change
		/// </summary>
		public virtual bool OnAttributePropertyChanging(string attributeFullName, string propertyName, object newValue)
		{
			// Attribute notifications go up only one level, and only to a parent that is an
			// NUIElementBase. The method returns true whether or not a parent exists.
			NUIElementBase parent = m_Parent as NUIElementBase;

			if (parent != null)
				parent.OnChildAttributePropertyChanging(attributeFullName, propertyName, newValue);

			return true;
		}

		/// <summary>
		/// Called when a property of a child attribute has changed
		/// </summary>
		/// <param name="attributeFullName">Name of the attribute including property separators.</param>
		/// <param name="propertyName">Name of the changed property.</param>
		public virtual void OnAttributePropertyChanged(string attributeFullName, string propertyName)
		{
			//mark the element dirty
			m_State[NElementStateMasks.m_iStatePrefferedSizeDirty] = true;
			// An attribute change dirties layout and rendering like a property change does. It is
			// reported only to the direct parent and does not raise PropertyChanged.
			m_State[NElementStateMasks.m_iStateRenderCacheDirty] = true;

			//propagate the event
			NUIElementBase uiNodeParent = m_Parent as NUIElementBase;

			if (uiNodeParent != null)
				uiNodeParent.OnChildAttributePropertyChanged(attributeFullName, propertyName);
		}

		/// <summary>
		/// Called when an attribute is changed
		/// </summary>
		/// <param name="attributeFullName">Name of the attribute including property separators.</param>
		public void OnAttributeChanged(string attributeFullName)
		{
			
		}

		/// <summary>
		/// Called when a property of a child attribute is about to change
		/// </summary>
		/// <param name="attributeFullName">Name of the attribute including property separators.</param>
		/// <param name="propertyName">Name of the changed property.</param>
		/// <param name="newValue">The new value of the property.</param>
		protected virtual void OnChildAttributePropertyChanging(string attributeFullName, string propertyName, object newValue)
		{
		}

		/// <summary>
		/// Called when a property of a child attribute has changed
		/// </summary>
		/// <param name="attributeFullName">Name of the attribute including property separators.</param>
		/// <param name="propertyName">Name of the changed property.</param>
		protected virtual void OnChildAttributePropertyChanged(string attributeFullName, string propertyName)
		{
		}

		/// <summary>
		/// Called when a property of a child attribute has changed
		/// </summary>
		/// <param name="attributeFullName">Name of the attribute including property separators.</param>
		/// <param name="propertyName">Name of the changed property.</param>
		protected virtual void OnParentAttributePropertyChanged(string attributeFullName, string propertyName)
		{
		}
		#endregion
		#region Overrides

		/// <summary>
		/// Initializes the instance to its initial state.
		/// </summary>
		protected override void InitializeDefault()
		{
			// Every newly initialized element receives a fresh Guid. A copy keeps its identity
			// only if UniqueId is set explicitly afterwards.
			base.InitializeDefault();
			
			//obtain a new guid id
			m_UniqueId = Guid.NewGuid();
		}

		#endregion

		#region Fields
		/// <summary>
		/// Number used to identity the UI element
		/// </summary>
		internal int m_Id;

		/// <summary>
		/// User tag object that could be used to bind app model to UI
		/// </summary>
		[NonSerialized]
		internal object m_Tag;

		/// <summary>
		/// A Guid associated with this UI element.
		/// </summary>
		internal Guid m_UniqueId;

		/// <summary>
		/// This UI element's document
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[NonSerialized]
		[NReferenceField]
		protected internal INDocument m_Document;

		/// <summary>
		/// Gets a reference to the elements container service
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[NonSerialized]
		[NReferenceField]
		protected internal NElementHistoryService m_ElementHistoryService;
		#endregion
	}
}
