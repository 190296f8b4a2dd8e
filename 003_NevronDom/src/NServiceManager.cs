namespace Nevron.Dom
{
	using System;
	using System.ComponentModel;
    using System.Runtime.CompilerServices;
	using System.Collections;
	using Nevron.Utility;

	#region NServiceManager
	/// <summary>
	/// A container for NService objects. It implements the INServiceProvider interface,
	/// so that it can be used as a root registry of services or as a temporary registry
	/// for a limited scope.
	/// </summary>
	public class NServiceManager : INReferenceHolder, INServiceProvider, INReferenceProvider
	{
		#region Constructors
		/// <summary>
		/// Initializes all members to their default values.
		/// </summary>
		public NServiceManager()
		{
			this.m_Services = new ArrayList();
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// a)	If the objects holds references to other objects, they must be dereferenced.
		/// b)	If the object references other objects through an INReferenceHolder ref., 
		///		then their UpdateReferences must be called.
		/// c)  New references must be set using the provided provider
		/// </summary>
		/// <param name="provider"></param>
		public virtual void UpdateReferences(INReferenceProvider provider)
		{
			// The outer provider is kept so that references the manager cannot resolve are passed
			// on to it.
			this.m_Provider = provider;

			// Update the references in my services
			foreach(object o in this.m_Services)
			{
				INReferenceHolder referenceHolder = o as INReferenceHolder;

				if(referenceHolder != null)
					referenceHolder.UpdateReferences(this);
			}
		}

		/// <summary>
		/// The serializer will not save fields marked with the nonserialized attribute.
		/// This method must be called from the cctor of the inherited class.
		/// </summary>
		public virtual void CreateNonSerializedObjects()
		{
			// CreateReferences in my services
			foreach(object o in this.m_Services)
			{
				INReferenceHolder referenceHolder = o as INReferenceHolder;

				if(referenceHolder != null)
					referenceHolder.CreateNonSerializedObjects();
			}
		}

		/// <summary>
		/// Gets the provider used to set the reference variables of this object.
		/// It can  be used when additional object references need to be set.
		/// </summary>
		/// <returns>The system object responsible for setting up referenced values.</returns>
		public virtual INReferenceProvider GetReferenceProvider()
		{
			return this.m_Provider;
		}

		/// <summary>
		/// Returns the system object that serves as reference broker.
		/// </summary>
		/// <param name="referenceType">The type of reference to look for.</param>
		/// <returns>A reference to the object if found, or null.</returns>
		public virtual object ProvideReference(Type referenceType)
		{
			// Lookup order: the manager itself, then its services, then the outer provider; null
			// when none match.
			if(referenceType.IsInstanceOfType(this))
				return this;

			INService service = this.GetServiceOfType(referenceType);

			if(service != null)
				return service;

			if(this.m_Provider != null)
				return this.m_Provider.ProvideReference(referenceType);			
			
			return null;
		}

		public virtual INService GetServiceOfType(Type serviceType)
		{
			int count = this.m_Services.Count;
			for(int i = 0; i < count; i++)
			{
				INService service = this.m_Services[i] as INService;
				if(serviceType.IsInstanceOfType(service))
					return service;
			}

			return null;
		}

		#endregion

		#region Events
		/// <summary>
		/// Invoked, when a service was added or removed from the manager.
		/// </summary>
		public event EventHandler ServicesChanged;
		#endregion

		#region Methods
		public virtual void AddService(INService service)
		{
			if(service == null)
				throw new ArgumentNullException("service");

			// The check is by instance of type, so a service whose type already matches a
			// registered service, including a derived one, is rejected.
			if(this.ContainsServiceOfType(service.GetType()))
				throw new Exception("Service of this type is already registered");

			this.m_Services.Add(service);
			this.OnServiceAdded(service);
		}

		public virtual void RemoveService(INService service)
		{
			if(service == null)
				throw new ArgumentNullException("service");

			if(!this.m_Services.Contains(service))
				throw new Exception("This service is not registered");

			// References are cleared only after the removal, so the service no longer resolves
			// through this manager.
			this.m_Services.Remove(service);
			this.OnServiceRemoved(service);
		}


		public virtual bool ContainsServiceOfType(Type serviceType)
		{
			int count = this.m_Services.Count;
			
			for(int i = 0; i < count; i++)
			{
				if(serviceType.IsInstanceOfType(this.m_Services[i]))
					return true;
			}
			return false;
		}

		public virtual void StartAllServices()
		{
			int count = this.m_Services.Count;
			for(int i = 0; i < count; i++)
			{
				INService service = this.m_Services[i] as INService;
				// Assumes every entry is an INService; AddService only accepts INService, so the
				// cast always succeeds.
				service.Start();
			}
		}

		public virtual void StopAllServices()
		{
			int count = this.m_Services.Count;
			for(int i = 0; i < count; i++)
			{
				INService service = this.m_Services[i] as INService;
				service.Stop();
			}
		}

		public virtual void PauseAllServices()
		{
			int count = this.m_Services.Count;
			for(int i = 0; i < count; i++)
			{
				INService service = this.m_Services[i] as INService;
				service.Pause();
			}
		}

		public virtual void ResumeAllServices()
		{
			int count = this.m_Services.Count;
			for(int i = 0; i < count; i++)
			{
				INService service = this.m_Services[i] as INService;
				service.Resume();
			}
		}

		#endregion

		#region Properties
		internal ArrayList m_Services;
		/// <summary>
		/// The provider is not serialized; it must be set again through UpdateReferences after
		/// loading.
		/// </summary>
		[NonSerialized, NReferenceField]
		internal INReferenceProvider m_Provider;

		/// <summary>
		/// Gets the list of all INServices
		/// </summary>
		[Browsable(false)]
		public INService[] Services
		{
			get
			{
				// Returns a new array on each call, so changing it does not change the registry.
				return (INService[])this.m_Services.ToArray(typeof(INService));
			}
		}
		#endregion

		#region Public Members

		/// <summary>
		/// Calls restart on all services
		/// </summary>
		public void RestartServices()
		{
			int count = this.m_Services.Count;
			for(int i = 0; i < count; i++)
				((INService)this.m_Services[i]).Restart();
		}

		/// <summary>
		/// Calls stop on all services
		/// </summary>
		public void StopServices()
		{
			int count = this.m_Services.Count;
			for(int i = 0; i < count; i++)
				((INService)this.m_Services[i]).Stop();
		}

		/// <summary>
		/// Calls pause on all services
		/// </summary>
		public void PauseServices()
		{
			int count = this.m_Services.Count;
			for(int i = 0; i < count; i++)
				((INService)this.m_Services[i]).Pause();
		}

		/// <summary>
		/// Calls start on all services
		/// </summary>
		public void StartServices()
		{
			int count = this.m_Services.Count;
			for(int i = 0; i < count; i++)
				((INService)this.m_Services[i]).Start();
		}

		#endregion

		#region Event Firing Members
		protected virtual void OnServiceAdded(INService service)
		{
			// Update service references
			INReferenceHolder serviceReferenceHolder = service as INReferenceHolder;
			if(serviceReferenceHolder != null)
				serviceReferenceHolder.UpdateReferences(this);

			this.OnServicesChanged();
		}

		protected virtual void OnServiceRemoved(INService service)
		{
			// Update service references
			INReferenceHolder serviceReferenceHolder = service as INReferenceHolder;
			// Passes null so the removed service drops its references obtained through this
			// manager.
			if(serviceReferenceHolder != null)
				serviceReferenceHolder.UpdateReferences(null);

			this.OnServicesChanged();
		}

		protected virtual void OnServicesChanged()
		{
			// Raised with null event args, so handlers must not read the args.
			if(this.ServicesChanged != null)
				this.ServicesChanged(this, null);
		}
		
		#endregion
	}
	#endregion
}
