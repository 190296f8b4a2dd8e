/*
 * A base class for a named service with a started flag and a nested pause counter. It exposes
 * Started, Stopped, Paused and Resumed events, which the matching On... methods raise with null
 * event arguments. Start and Stop do nothing when the service is already in the requested state.
 * Pause and Resume act only while the service is started, each call moving the counter by one.
 * Status is derived from these two fields. The service answers reference requests only for its own
 * type and keeps any provider it is given.
 */
using System;
using System.Runtime.CompilerServices;
using Nevron.Utility;

namespace Nevron.Dom
{
	public abstract class NService: INService, INReferenceProvider, INReferenceHolder
	{
		#region Fields
		
		// Name
		internal string m_name;
		// Pause count
		internal int m_PauseCount;
		// Started?
		internal bool m_Started;
		// The Reference Provider
		[NonSerialized, NReferenceField]
		protected INReferenceProvider m_Provider;

		#endregion

		#region Event Handling

		// Events
		private EventHandler m_StartedHandler;
		private EventHandler m_StoppedHandler;
		private EventHandler m_ResumedHandler;
		private EventHandler m_PausedHandler;

		public event EventHandler Started
		{
			// Synchronized event accessors lock on the service instance, so concurrent subscribe
			// and unsubscribe calls do not lose handlers; raising an event takes no lock.
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				m_StartedHandler += value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				m_StartedHandler -= value;
			}
		}
		public event EventHandler Stopped
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				m_StoppedHandler += value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				m_StoppedHandler -= value;
			}
		}
		public event EventHandler Resumed
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				m_ResumedHandler += value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				m_ResumedHandler -= value;
			}
		}
		public event EventHandler Paused
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				m_PausedHandler += value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				m_PausedHandler -= value;
			}
		}

		#endregion

		#region Constructors

		// NService(name, started)
		public NService(string name, bool started)
		{
			if (name == null)
				throw new ArgumentNullException("name");
			
			m_name = name;
			m_PauseCount = 0;
			// A service can be created already started; the constructor raises no Started event.
			m_Started = started;
		}
		#endregion

		#region INService implementation

		// Name
		public virtual string Name
		{
			get
			{
				return m_name;
			}
			set
			{
				m_name = value;
			}
		}
		// Start()
		public virtual void Start()
		{
			if (m_Started)
				return;

			// Start clears any leftover pause count, so a service that was paused before Stop
			// comes back fully running.
			m_PauseCount = 0;
			m_Started = true;
            
			OnStart();
		}
		// Stop()
		public virtual void Stop()
		{
			if (m_Started == false)
				return;

			m_Started = false;

			OnStop();
		}
		// Pause()
		public virtual void Pause()
		{
			if (m_Started == false)
				return;

			// Pauses nest: two Pause calls need two Resume calls before Status returns Started,
			// and OnPause fires for each call.
			m_PauseCount ++;

			OnPause();
		}
		// Resume()
		public virtual void Resume()
		{
			if (m_Started == false)
				return;

			// An unmatched Resume is ignored, so the counter never goes below zero.
			if (m_PauseCount <= 0)
				return;

			m_PauseCount --;

			OnResume();
		}
		// Restart()
		public virtual void Restart()
		{
			// A running service raises Stopped and then Started; a stopped one raises only
			// Started.
			if (m_Started)
				Stop();
			
			Start();
		}
		// Status
		public virtual ServiceStatus Status
		{
			get
			{
				if (m_Started == false)
					return ServiceStatus.Stopped;

				// Example: started, paused twice and resumed once leaves a count of 1, so Status
				// is Paused.
				if (m_PauseCount != 0)
					return ServiceStatus.Paused;

				return ServiceStatus.Started;
			}
		}
		// ProvideReference(reference_type)
		public virtual object ProvideReference(Type referenceType)
		{
			// This service does not forward unmatched requests to m_Provider; it returns null for
			// them.
			if (referenceType.IsInstanceOfType(this))
				return this;
			
			return null;
		}
		// UpdateReferences(provider)
		public virtual void UpdateReferences(INReferenceProvider provider)
		{
			m_Provider = provider;
		}
		// CreateNonSerializedObjects()
		public virtual void CreateNonSerializedObjects()
		{}
		// GetReferenceProvider()
		public virtual INReferenceProvider GetReferenceProvider()
		{
			return m_Provider;
		}

		#endregion

		#region Virtual Event Methods

		// OnStart()
		protected virtual void OnStart()
		{
			if (m_StartedHandler != null)
				m_StartedHandler(this, null);
		}
		// OnStop()
		protected virtual void OnStop()
		{
			if (m_StoppedHandler != null)
				m_StoppedHandler(this, null);
		}
		// OnPause()
		protected virtual void OnPause()
		{
			if (m_PausedHandler != null)
				m_PausedHandler(this, null);
		}
		// OnResume()
		protected virtual void OnResume()
		{
			if (m_ResumedHandler != null)
				m_ResumedHandler(this, null);
		}

		#endregion


	}
}
