/*
 * Builds event-raising collections on CollectionBase. NCollectionBase turns the base class's
 * insert, remove and clear hooks into BeforeInsert, AfterInsert, BeforeRemove, AfterRemove and
 * Cleared events. It stores their handlers in a per-instance EventHandlerList keyed by shared
 * static objects. It also keeps a nestable suspend counter and a dispose pattern that ends in the
 * PerformDispose hook. NCommandContextCollection builds on that hook chain. Add filters out
 * repeated items and, optionally, repeated IDs. Insertion links each context back to the
 * collection and fills a missing shortcut list from the manager's owner or the owner context.
 * Removal unlinks the context, and disposal disposes every contained context.
 */
namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.Windows.Forms;
	using System.Drawing.Design;
	using System.Drawing.Drawing2D;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.ComponentModel.Design.Serialization;
	using System.Collections;
	using System.Collections.Generic;
	using Nevron.UI;
	using Nevron.UI.WinForm;
	using Nevron.Utility;


	#region NCollectionBase
	/// <summary>
	/// NCollectionBase is a base class for creating custom collections.
	/// <seealso cref="System.Collections.CollectionBase"/>
	/// </summary>
	[Serializable]
	public class NCollectionBase : System.Collections.CollectionBase, IDisposable, Nevron.UI.INSuspendable
	{
		#region Constructors
		/// <summary>
		/// Each instance gets its own handler list, so subscribers of one collection never see
		/// events of another.
		/// </summary>
		public NCollectionBase()
		{
			eventHandlers = new EventHandlerList();
			suspendCount = 0;
		}

		/// <summary>
		/// Each key is a distinct object compared by identity in the EventHandlerList, and all
		/// instances share the same five keys.
		/// </summary>
		static NCollectionBase()
		{
			EventBeforeInsert = new object();
			EventAfterInsert = new object();
			EventBeforeRemove = new object();
			EventAfterRemove = new object();
			EventCleared = new object();
		}

		/// <summary>
		/// The finalizer passes false, so the handler list and PerformDispose are left alone when
		/// the object is collected without an explicit Dispose.
		/// </summary>
		~NCollectionBase()
		{
			this.Dispose(false);
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Calls nest: after two Suspend calls and one Resume the count is 1 and IsSuspended is
		/// still true.
		/// </summary>
		public virtual void Suspend()
		{
			suspendCount++;
		}
		public virtual void Resume()
		{
			this.Resume(false);
		}
		/// <summary>
		/// The count is clamped at zero, so an extra Resume on an unsuspended collection goes 0 to
		/// -1 and back to 0 instead of staying negative.
		/// </summary>
		public virtual void Resume(bool update)
		{
			suspendCount--;
			suspendCount = Math.Max(0, suspendCount);
		}
		public bool IsSuspended
		{
			get
			{
				return suspendCount > 0;
			}
		}

		#endregion

		#region Dispose
		/// <summary>
		/// IDisposible implementation. Cleans up the collection.
		/// </summary>
		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}
		/// <summary>
		/// The Dispose( bool ) method. Provided mainly for deriving classes.
		/// </summary>
		/// <param name="disposing">Specifies whether to clean up managed resources as well.</param>
		protected void Dispose(bool disposing)
		{
			// The flag is set before cleanup starts, so a second or re-entrant Dispose call
			// returns at once.
			if (isDisposed)
			{
				return;
			}
			isDisposed = true;
			if (disposing)
			{
				if (eventHandlers != null)
				{
					eventHandlers.Dispose();
				}
				// PerformDispose runs only on the explicit Dispose path, after the handler list
				// has already been disposed.
				PerformDispose();
			}
		}
		protected virtual void PerformDispose()
		{
		}
		
		#endregion

		#region Events

		/// <summary>
		/// Raised before an item is inserted in the collection.
		/// </summary>
		public event EventHandler BeforeInsert
		{
			add
			{
				eventHandlers.AddHandler(EventBeforeInsert, value);
			}
			remove
			{
				eventHandlers.RemoveHandler(EventBeforeInsert, value);
			}
		}
		/// <summary>
		/// Raised after an item has been inserted in the collection.
		/// </summary>
		public event EventHandler AfterInsert
		{
			add
			{
				eventHandlers.AddHandler(EventAfterInsert, value);
			}
			remove
			{
				eventHandlers.RemoveHandler(EventAfterInsert, value);
			}
		}
		/// <summary>
		/// Raised before an item is removed from the collection.
		/// </summary>
		public event EventHandler BeforeRemove
		{
			add
			{
				eventHandlers.AddHandler(EventBeforeRemove, value);
			}
			remove
			{
				eventHandlers.RemoveHandler(EventBeforeRemove, value);
			}
		}
		/// <summary>
		/// Raised after an item has been removed from the collection.
		/// </summary>
		public event EventHandler AfterRemove
		{
			add
			{
				eventHandlers.AddHandler(EventAfterRemove, value);
			}
			remove
			{
				eventHandlers.RemoveHandler(EventAfterRemove, value);
			}
		}
		/// <summary>
		/// Raised when the collection has been cleared.
		/// </summary>
		public event EventHandler Cleared
		{
			add
			{
				eventHandlers.AddHandler(EventCleared, value);
			}
			remove
			{
				eventHandlers.RemoveHandler(EventCleared, value);
			}
		}

		#endregion

		#region Overrides
		protected override void OnInsert(int index, object value)
		{
			// Item events pass the item, not the collection, as the sender. This runs before
			// CollectionBase stores the item, so a throwing handler stops the insert.
			EventHandler handler = eventHandlers[EventBeforeInsert] as EventHandler;
			if (handler != null)
			{
				handler(value, EventArgs.Empty);
			}
			
			base.OnInsert (index, value);
		}
		protected override void OnInsertComplete(int index, object value)
		{
			// The base call comes first, so AfterInsert handlers see the item already in the list.
			base.OnInsertComplete (index, value);

			EventHandler handler = eventHandlers[EventAfterInsert] as EventHandler;
			if (handler != null)
			{
				handler(value, EventArgs.Empty);
			}
		}
		protected override void OnRemove(int index, object value)
		{
			EventHandler handler = eventHandlers[EventBeforeRemove] as EventHandler;
			if (handler != null)
			{
				handler(value, EventArgs.Empty);
			}

			base.OnRemove (index, value);
		}
		protected override void OnRemoveComplete(int index, object value)
		{
			base.OnRemoveComplete (index, value);

			EventHandler handler = eventHandlers[EventAfterRemove] as EventHandler;
			if (handler != null)
			{
				handler(value, EventArgs.Empty);
			}
		}
		protected override void OnClear()
		{
			base.OnClear ();
		}
		protected override void OnClearComplete()
		{
			base.OnClearComplete ();

			// Unlike the item events, Cleared passes the collection itself as the sender.
			EventHandler handler = eventHandlers[EventCleared] as EventHandler;
			if (handler != null)
			{
				handler(this, EventArgs.Empty);
			}
			
		}
		#endregion

		#region Public Methods
		public virtual void DisposeChildren()
		{
			// Walks from last to first and skips items that are not IDisposable. The single Clear
			// afterwards raises Cleared once.
			for (int i = this.Count - 1; i >= 0; i--)
			{
				IDisposable disposable = this.List[i] as IDisposable;
				if (disposable != null)
				{
					disposable.Dispose();
				}
			}
			this.Clear();
		}
		public virtual ArrayList Filter(INFilter filter)
		{
			if (filter == null)
			{
				// A null filter yields a copy of every item. Otherwise matches keep their original
				// order.
				return new ArrayList(this);
			}

			ArrayList result = new ArrayList();

			int count = this.Count;
			object value;
			for (int i = 0; i < count; i++)
			{
				value = this.List[i];
				if (filter.Filter(value))
				{
					result.Add(value);
				}
			}
			return result;
		}
		/// <summary>
		/// Swaps two positions instead of shifting items: for [A,B,C], SetIndex(A,2) gives [C,B,A].
		/// It returns false for an out-of-range index, an absent item, or an item already at that
		/// index.
		/// </summary>
		public virtual bool SetIndex(object o, int index)
		{
			if (index < 0 || index > this.Count - 1)
			{
				return false;
			}
			int oldIndex = this.List.IndexOf(o);

			if (oldIndex == index || oldIndex < 0)
			{
				return false;
			}

			// Writing through InnerList bypasses the insert and remove hooks, so no events fire
			// for the swap.
			object oldValue = this.InnerList[index];

			this.InnerList[index] = o;
			this.InnerList[oldIndex] = oldValue;

			return true;
		}
		#endregion

		#region Fileds

		[NonSerialized]
		internal bool isDisposed = false;
		[NonSerialized]
		internal int suspendCount;

		[NonSerialized]
		internal EventHandlerList eventHandlers;
		[NonSerialized]
		static readonly object EventBeforeInsert;
		[NonSerialized]
		static readonly object EventAfterInsert;
		[NonSerialized]
		static readonly object EventBeforeRemove;
		[NonSerialized]
		static readonly object EventAfterRemove;
		[NonSerialized]
		static readonly object EventCleared;

		#endregion
	}
	#endregion

	#region NCommandContextCollection
	/// <summary>
	/// Represents a collection of NCommandContext objects.
	/// </summary>
	[Editor(typeof(CommandContextCollectionEditor), typeof(UITypeEditor))]
	public partial class NCommandContextCollection : NCollectionBase
	{
		#region Constructors
		/// <summary>
		/// With Manager still null, inserted contexts take their shortcut list from the owner
		/// context.
		/// </summary>
		public NCommandContextCollection(NCommandContext context)
		{
			Manager = null;
			OwnerContext = context;
			RequireUniqueIds = false;
		}
		#endregion

		#region Collection
		/// <summary>
		/// Returns -1 for an item already present and the new index otherwise. The ID check throws
		/// only when RequireUniqueIds is set.
		/// </summary>
		public int Add(NCommandContext context)
		{
			if (this.Contains(context))
			{
				return -1;
			}

			if (RequireUniqueIds && this.ContextFromID(context.m_Properties.m_ID) != null)
			{
				throw new System.ArgumentException("Only contexts with unique IDs might be added to the Contexts collection.");
			}
			return base.List.Add(context);
		}
		/// <summary>
		/// Each context goes through Add, so repeats are skipped silently. An ID clash throws
		/// partway and leaves the earlier contexts added.
		/// </summary>
		public void AddRange(NCommandContext[] contexts)
		{
			foreach (NCommandContext context in contexts)
			{
				this.Add(context);
			}
		}
		/// <summary>
		/// Absent items return early, so no remove events are raised for them.
		/// </summary>
		public void Remove(NCommandContext context)
		{
			if (!this.Contains(context))
			{
				return;
			}
			List.Remove(context);
		}

		public NCommandContext this[int index] 
		{
			get
			{
				return List[index] as NCommandContext;
			}
		}
		/// <summary>
		/// Linear scan that returns the first context with a matching ID, or null when none
		/// matches.
		/// </summary>
		public NCommandContext ContextFromID(int id)
		{
			int count = this.Count;
			NCommandContext context;
			for (int i = 0; i < count; i++)
			{
				context = this[i];
				if (context.m_Properties.m_ID == id)
				{
					return context;
				}
			}

			return null;
		}
		public bool Contains(NCommandContext context)
		{
			return List.Contains(context);
		}
		public bool Contains(int contextID)
		{
			return this.ContextFromID(contextID) != null;
		}
		/// <summary>
		/// Changing this does not recheck contexts already in the collection.
		/// </summary>
		[Browsable(false)]
		public bool UniqueIDOnly
		{
			get
			{
				return RequireUniqueIds;
			}
			set
			{
				RequireUniqueIds = value;
			}
		}
		protected override void OnInsertComplete(int index, object value)
		{
			// After disposal, ownership and shortcut wiring are skipped and only the base event is
			// raised.
			if (this.isDisposed)
			{
				base.OnInsertComplete (index, value);
				return;
			}

			NCommandContext context = value as NCommandContext;
			context.m_Owner = this;
			// A shortcut list already set on the context is kept. Otherwise the manager's owner
			// list wins over the owner context's list.
			if (Manager != null)
			{
				if (context.m_Properties.m_ShortcutList == null)
				{
					context.m_Properties.m_ShortcutList = Manager.m_Owner.m_ShortcutList;
				}
			}
			else
			{
				if (context.m_Properties.m_ShortcutList == null && OwnerContext != null)
				{
					context.m_Properties.m_ShortcutList = OwnerContext.m_Properties.m_ShortcutList;
				}
			}
			base.OnInsertComplete(index, value);
		}
		protected override void OnRemoveComplete(int index, object value)
		{
			if (this.isDisposed)
			{
				base.OnRemoveComplete(index, value);
				return;
			}

			// Clears the back-reference set on insert so the removed context no longer points at
			// this collection.
			NCommandContext context = value as NCommandContext;
			context.m_Owner = null;
			base.OnRemoveComplete (index, value);
		}
		#endregion

		#region Dispose
		protected override void PerformDispose()
		{
			// Disposes contexts from last to first but leaves them in the list.
			for (int i = this.Count - 1; i >= 0; i--)
			{
				this[i].Dispose();
			}
		}
		#endregion

		#region Fields
		[NonSerialized]
		internal NCommandManager Manager;
		[NonSerialized]
		internal NCommandContext OwnerContext;
		/// <summary>
		/// Unlike the fields above, this flag is not marked NonSerialized, so it is kept when the
		/// collection is serialized.
		/// </summary>
		internal bool RequireUniqueIds;
		#endregion
	}
	#endregion
}
