/*
 * Delivers DOM node change notifications to two tiers of listeners: per-node listeners kept in
 * nodeToListenersMap, which maps each node to an NDelegateStorage indexed by event key, and
 * broadcast listeners held in broadcastedEvents and attached through the public events. Each Fire
 * method returns early when the service is not Started or when NodeFilter rejects the node.
 * Otherwise it builds one args object and invokes the node's own listener first, then the
 * broadcast listener. The Changing variants return !args.Cancel, so a listener in either tier can
 * veto the change. Listeners can also be registered by event name through nodeEventToKeyMap, which
 * Initialize fills and both constructors call.
 */
namespace Nevron.Dom
{
	using System;
	using System.Collections;
	using System.Runtime.CompilerServices;
	using System.ComponentModel;

	using Nevron.Utility;

	#region NNodeEventSinkService
	/// <summary>
	/// The NEventSink class provides a mechanism for unicasting events happening
	/// within the DOM such that client code might kick-off rendering or
	/// whatever methods are necessary to keep the document view in-sync...
	/// </summary>
	[Browsable(false)]
	public class NNodeEventSinkService : NService
	{
		#region Constructors

		/// <summary>
		/// Takes its name from NFR.ServiceNodeEventSink and passes true for the same started flag
		/// that the second constructor receives as a parameter.
		/// </summary>
		public NNodeEventSinkService()
			:
			base(NFR.ServiceNodeEventSink, true)
		{
			// Must run before any event accessor, listener method or Fire method. All of them
			// dereference broadcastedEvents and the two maps without null checks.
			this.Initialize();
		}

		public NNodeEventSinkService(string name, bool started)
			:
			base(name, started)
		{
			this.Initialize();
		}

		#endregion

		#region Events + Keys

		#region NodePropertyChanging
		/// <summary>
		/// Computed once per type from NNameRegistry.RegisterName. The same int indexes
		/// broadcastedEvents, every per-node NDelegateStorage and nodeEventToKeyMap. A handler
		/// added through this event and one added through
		/// AddNodeEventListener("NodePropertyChanging", ...) are therefore stored under one key.
		/// </summary>
		public static int keyNodePropertyChanging = NNameRegistry.RegisterName("NodePropertyChanging");
		public event NodePropertyCancelEventHandler NodePropertyChanging
		{
			// Synchronized instance accessors take the lock on this service object, so concurrent
			// subscribe and unsubscribe calls on the broadcast storage run one at a time.
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				broadcastedEvents.AddDelegate(keyNodePropertyChanging, value);
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				broadcastedEvents.RemoveDelegate(keyNodePropertyChanging, value);
			}
		}
		#endregion

		#region NodePropertyChanged
		public static int keyNodePropertyChanged = NNameRegistry.RegisterName("NodePropertyChanged");
		public event NodePropertyEventHandler NodePropertyChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				broadcastedEvents.AddDelegate(keyNodePropertyChanged, value);
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				broadcastedEvents.RemoveDelegate(keyNodePropertyChanged, value);
			}
		}
		#endregion

		#region NodeInserted
		public static int keyNodeInserted = NNameRegistry.RegisterName("NodeInserted");
		public event ChildNodeEventHandler NodeInserted
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				broadcastedEvents.AddDelegate(keyNodeInserted, value);
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				broadcastedEvents.RemoveDelegate(keyNodeInserted, value);
			}
		}
		#endregion

		#region NodeRemoved
		public static int keyNodeRemoved = NNameRegistry.RegisterName("NodeRemoved");
		public event ChildNodeEventHandler NodeRemoved
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				broadcastedEvents.AddDelegate(keyNodeRemoved, value);
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				broadcastedEvents.RemoveDelegate(keyNodeRemoved, value);
			}
		}
		#endregion

		#region NodeIndexChanged
		public static int keyNodeIndexChanged = NNameRegistry.RegisterName("NodeIndexChanged");
		/// <summary>
		/// Shares the ChildNodeEventHandler type with NodeInserted and NodeRemoved; only the key
		/// tells these three apart. A handler registered through the int overload with the wrong
		/// key is accepted without error and fires for the wrong event.
		/// </summary>
		public event ChildNodeEventHandler NodeIndexChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				broadcastedEvents.AddDelegate(keyNodeIndexChanged, value);
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				broadcastedEvents.RemoveDelegate(keyNodeIndexChanged, value);
			}
		}
		#endregion

		#region NodeAttributePropertyChanging
		public static int keyNodeAttributePropertyChanging = NNameRegistry.RegisterName("NodeAttributePropertyChanging");
		public event NodeAttributePropertyCancelEventHandler NodeAttributePropertyChanging
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				broadcastedEvents.AddDelegate(keyNodeAttributePropertyChanging, value);
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				broadcastedEvents.RemoveDelegate(keyNodeAttributePropertyChanging, value);
			}
		}
		#endregion

		#region NodeAttributePropertyChanged
		public static int keyNodeAttributePropertyChanged = NNameRegistry.RegisterName("NodeAttributePropertyChanged");
		public event NodeAttributePropertyEventHandler NodeAttributePropertyChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				broadcastedEvents.AddDelegate(keyNodeAttributePropertyChanged, value);
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				broadcastedEvents.RemoveDelegate(keyNodeAttributePropertyChanged, value);
			}
		}
		#endregion

		#region NodeAttributeChanged
		public static int keyNodeAttributeChanged = NNameRegistry.RegisterName("NodeAttributeChanged");
		public event NodeAttributeEventHandler NodeAttributeChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				broadcastedEvents.AddDelegate(keyNodeAttributeChanged, value);
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				broadcastedEvents.RemoveDelegate(keyNodeAttributeChanged, value);
			}
		}
		#endregion

		#endregion

		#region Properties

		[EditorBrowsable(EditorBrowsableState.Never)]
		protected NDelegateStorage broadcastedEvents;
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected Hashtable nodeToListenersMap;
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected Hashtable nodeEventToKeyMap;
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected INFilter m_NodeFilter;
		/// <summary>
		/// Gets or sets a filter that can be used to ignore node events 
		/// for nodes that do not pass the filter.
		/// </summary>
		[Browsable(false), DefaultValue(null)]
		public INFilter NodeFilter
		{
			get
			{
				return this.m_NodeFilter;
			}
			set
			{
				this.m_NodeFilter = value;
			}
		}

		
		#endregion

		#region Public Methods

		#region Firing Events

		/// <summary>
		/// Returns true, meaning the change may proceed, when the service is not started or the
		/// node is filtered out. Both tiers receive the same args object, so the broadcast listener
		/// sees, and may overwrite, a Cancel set by the per-node listener. For example, if the
		/// per-node listener sets Cancel to true and the broadcast listener leaves it alone, the
		/// method returns false.
		/// </summary>
		public virtual bool FireNodePropertyChanging(INNode node, string propertyName, object newValue)
		{
			if (this.Status != ServiceStatus.Started)
				return true;

			if (this.m_NodeFilter != null && !this.m_NodeFilter.Filter(node))
				return true;

			NNodePropertyCancelEventArgs args = new NNodePropertyCancelEventArgs(node, propertyName, newValue);
			NodePropertyCancelEventHandler listener =
				this.GetNodeEventListener(keyNodePropertyChanging, node) as NodePropertyCancelEventHandler;

			// The per-node listener runs before the broadcast listener; this order decides which
			// tier has the last word on Cancel in the Changing events.
			if (listener != null)
				listener(args);

			listener = broadcastedEvents.GetDelegate(keyNodePropertyChanging) as NodePropertyCancelEventHandler;

			if (listener != null)
				listener(args);

			return !args.Cancel;
		}

		public virtual void FireNodePropertyChanged(INNode node, string propertyName)
		{
			if (this.Status != ServiceStatus.Started)
				return;

			if (this.m_NodeFilter != null && !this.m_NodeFilter.Filter(node))
				return;

			NNodePropertyEventArgs args = new NNodePropertyEventArgs(node, propertyName);
			NodePropertyEventHandler listener =
				this.GetNodeEventListener(keyNodePropertyChanged, node) as NodePropertyEventHandler;

			if (listener != null)
				listener(args);

			listener = broadcastedEvents.GetDelegate(keyNodePropertyChanged) as NodePropertyEventHandler;

			if (listener != null)
				listener(args);
		}


		/// <summary>
		/// Only the parent is tested against the filter and used to find per-node listeners. A
		/// child that would pass the filter raises nothing when its parent is rejected, and
		/// listeners registered on the child are not called.
		/// </summary>
		public virtual void FireNodeInserted(INNode parent, INNode child)
		{
			if (this.Status != ServiceStatus.Started)
				return;

			if (this.m_NodeFilter != null && !this.m_NodeFilter.Filter(parent))
				return;

			NChildNodeEventArgs args = new NChildNodeEventArgs(parent, child);
			ChildNodeEventHandler listener =
				this.GetNodeEventListener(keyNodeInserted, parent) as ChildNodeEventHandler;

			if (listener != null)
				listener(args);

			listener = broadcastedEvents.GetDelegate(keyNodeInserted) as ChildNodeEventHandler;

			if (listener != null)
				listener(args);
		}

		public virtual void FireNodeRemoved(INNode parent, INNode child)
		{
			if (this.Status != ServiceStatus.Started)
				return;

			if (this.m_NodeFilter != null && !this.m_NodeFilter.Filter(parent))
				return;

			NChildNodeEventArgs args = new NChildNodeEventArgs(parent, child);
			ChildNodeEventHandler listener =
				this.GetNodeEventListener(keyNodeRemoved, parent) as ChildNodeEventHandler;

			if (listener != null)
				listener(args);

			listener = broadcastedEvents.GetDelegate(keyNodeRemoved) as ChildNodeEventHandler;

			if (listener != null)
				listener(args);
		}

		public virtual void FireNodeIndexChanged(INNode parent, INNode child)
		{
			if (this.Status != ServiceStatus.Started)
				return;

			if (this.m_NodeFilter != null && !this.m_NodeFilter.Filter(parent))
				return;

			NChildNodeEventArgs args = new NChildNodeEventArgs(parent, child);
			ChildNodeEventHandler listener =
				this.GetNodeEventListener(keyNodeIndexChanged, parent) as ChildNodeEventHandler;

			if (listener != null)
				listener(args);

			listener = broadcastedEvents.GetDelegate(keyNodeIndexChanged) as ChildNodeEventHandler;

			if (listener != null)
				listener(args);
		}

		/// <summary>
		/// Follows the same pattern as FireNodePropertyChanging: it returns true when skipped, and
		/// otherwise returns the inverse of the Cancel value left after both tiers have run.
		/// </summary>
		public virtual bool FireNodeAttributePropertyChanging(INNode node, string attributeName, string propertyName, object newValue)
		{
			if (this.Status != ServiceStatus.Started)
				return true;

			if (this.m_NodeFilter != null && !this.m_NodeFilter.Filter(node))
				return true;

			NNodeAttributePropertyCancelEventArgs args = new NNodeAttributePropertyCancelEventArgs(node, attributeName, propertyName, newValue);
			NodeAttributePropertyCancelEventHandler listener =
				this.GetNodeEventListener(keyNodeAttributePropertyChanging, node) as NodeAttributePropertyCancelEventHandler;

			if (listener != null)
				listener(args);

			listener = broadcastedEvents.GetDelegate(keyNodeAttributePropertyChanging) as NodeAttributePropertyCancelEventHandler;

			if (listener != null)
				listener(args);

			return !args.Cancel;
		}

		public virtual void FireNodeAttributePropertyChanged(INNode node, string attributeName, string propertyName)
		{
			if (this.Status != ServiceStatus.Started)
				return;

			if (this.m_NodeFilter != null && !this.m_NodeFilter.Filter(node))
				return;

			NNodeAttributePropertyEventArgs args = new NNodeAttributePropertyEventArgs(node, attributeName, propertyName);
			NodeAttributePropertyEventHandler listener =
				this.GetNodeEventListener(keyNodeAttributePropertyChanged, node) as NodeAttributePropertyEventHandler;

			if (listener != null)
				listener(args);

			listener = broadcastedEvents.GetDelegate(keyNodeAttributePropertyChanged) as NodeAttributePropertyEventHandler;

			if (listener != null)
				listener(args);
		}

		public virtual void FireNodeAttributeChanged(INNode node, string attributeName)
		{
			if (this.Status != ServiceStatus.Started)
				return;

			if (this.m_NodeFilter != null && !this.m_NodeFilter.Filter(node))
				return;

			NNodeAttributeEventArgs args = new NNodeAttributeEventArgs(node, attributeName);
			NodeAttributeEventHandler listener =
				this.GetNodeEventListener(keyNodeAttributeChanged, node) as NodeAttributeEventHandler;

			if (listener != null)
				listener(args);

			listener = broadcastedEvents.GetDelegate(keyNodeAttributeChanged) as NodeAttributeEventHandler;

			if (listener != null)
				listener(args);
		}

		#endregion

		#region Add/Remove Listeners

		/// <summary>
		/// The name lookup uses the Hashtable's default string equality, so it is case-sensitive.
		/// An unknown name throws ArgumentException before any storage is touched.
		/// </summary>
		public virtual void AddNodeEventListener(string eventName, INNode node, Delegate eventHandler)
		{
			if (!this.nodeEventToKeyMap.Contains(eventName))
				throw new ArgumentException("The specified event name is not an event for which you can add a listener", "eventName");

			int eventKey = (int)this.nodeEventToKeyMap[eventName];

			this.AddNodeEventListener(eventKey, node, eventHandler);
		}

		/// <summary>
		/// The per-node storage is created lazily on the first listener for a node. The int key is
		/// not validated, so any value is stored, even one that no Fire method reads.
		/// </summary>
		public virtual void AddNodeEventListener(int eventKey, INNode node, Delegate eventHandler)
		{
			if (node == null)
				throw new ArgumentNullException("node");

			NDelegateStorage eventDelegate =
				this.nodeToListenersMap[node] as NDelegateStorage;

			if (eventDelegate == null)
			{
				eventDelegate = new NDelegateStorage();
				this.nodeToListenersMap[node] = eventDelegate;
			}

			eventDelegate.AddDelegate(eventKey, eventHandler);
		}

		public virtual void RemoveNodeEventListener(string eventName, INNode node, Delegate eventHandler)
		{
			if (!this.nodeEventToKeyMap.Contains(eventName))
				throw new ArgumentException("The specified event name is not an event for which you can remove a listener", "eventName");

			int eventKey = (int)this.nodeEventToKeyMap[eventName];

			this.RemoveNodeEventListener(eventKey, node, eventHandler);
		}

		/// <summary>
		/// A missing node entry is not an error; the call simply returns.
		/// </summary>
		public virtual void RemoveNodeEventListener(int eventKey, INNode node, Delegate eventHandler)
		{
			if (node == null)
				throw new ArgumentNullException("node");

			NDelegateStorage eventDelegate =
				this.nodeToListenersMap[node] as NDelegateStorage;

			if (eventDelegate == null)
				return;

			eventDelegate.RemoveDelegate(eventKey, eventHandler);

			// Removing the emptied storage keeps the map from holding node references that have no
			// listeners left.
			if (eventDelegate.IsEmpty())
				nodeToListenersMap.Remove(node);
		}

		/// <summary>
		/// Clears every per-node listener for the node; broadcast listeners are not affected.
		/// </summary>
		public virtual void RemoveAllNodeEventListeners(INNode node)
		{
			if (node == null)
				throw new ArgumentNullException("node");

			if (nodeToListenersMap.Contains(node))
				nodeToListenersMap.Remove(node);
		}

		#endregion 

		#endregion

		#region Private Methods

		protected virtual Delegate GetNodeEventListener(int eventKey, INNode node)
		{
			// Because of this check, a Fire call with a null node throws ArgumentNullException
			// once the status and filter checks have let it through.
			if (node == null)
				throw new ArgumentNullException("node");

			NDelegateStorage eventDelegate =
				this.nodeToListenersMap[node] as NDelegateStorage;

			// Returns null when the node has no entry, so the Fire methods skip the per-node tier.
			if (eventDelegate == null)
				return null;

			return eventDelegate.GetDelegate(eventKey);
		}

		/// <summary>
		/// Exposes the live storage to subclasses rather than a copy, so changes made through it
		/// affect dispatch directly.
		/// </summary>
		protected NDelegateStorage BroadcastedEvents
		{
			get
			{
				return this.broadcastedEvents;
			}
		}

		protected Hashtable NodeToListenersMap
		{
			get
			{
				return this.nodeToListenersMap;
			}
		}

		protected Hashtable NodeEventToKeyMap
		{
			get
			{
				return this.nodeEventToKeyMap;
			}
		}
		
		/// <summary>
		/// Resets the filter and creates fresh empty storage, so any later call would discard every
		/// registered listener. Only the constructors call it.
		/// </summary>
		private void Initialize()
		{
			this.m_NodeFilter = null;

			// Create the delegate storage and the maps 
			this.broadcastedEvents = new NDelegateStorage();
			this.nodeToListenersMap = new Hashtable();
			// The string keys filled in below match the public event names and the names passed to
			// RegisterName, which keeps the string and int overloads consistent.
			this.nodeEventToKeyMap = new Hashtable();

			// Fill th enode event to key map
			this.nodeEventToKeyMap["NodePropertyChanging"] = keyNodePropertyChanging;
			this.nodeEventToKeyMap["NodePropertyChanged"] = keyNodePropertyChanged;
			this.nodeEventToKeyMap["NodeInserted"] = keyNodeInserted;
			this.nodeEventToKeyMap["NodeRemoved"] = keyNodeRemoved;
			this.nodeEventToKeyMap["NodeIndexChanged"] = keyNodeIndexChanged;
			this.nodeEventToKeyMap["NodeAttributePropertyChanging"] = keyNodeAttributePropertyChanging;
			this.nodeEventToKeyMap["NodeAttributePropertyChanged"] = keyNodeAttributePropertyChanged;
			this.nodeEventToKeyMap["NodeAttributeChanged"] = keyNodeAttributeChanged;
		}
		#endregion
	}
	#endregion
}
