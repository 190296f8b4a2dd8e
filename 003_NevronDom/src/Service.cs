using System;
using Nevron.Utility;

namespace Nevron.Dom
{
	#region ServiceStatus

	/// <summary>
	/// Represents a service status.
	/// </summary>
	public enum ServiceStatus
	{
		/// <summary>
        /// The service is running.
        /// </summary>
		Started,
		/// <summary>
        /// The service is paused.
        /// </summary>
		Paused,
		/// <summary>
        /// The service is not running.
        /// </summary>
		Stopped
	}

	#endregion

	#region INServiceProvider
	/// <summary>
	/// Provides a method to acquire a specific service. All objects, that are capable of providing
	/// services are required to implement this interface.
	/// </summary>
	public interface INServiceProvider : INReferenceProvider
	{
		/// <summary>
		/// Retrieves a non generic service for a given type.
		/// The type can be a full name or an interface type.
		/// </summary>
		/// <param name="serviceType">The type of the requested service.</param>
		/// <returns>An instance of the specified service or null.</returns>
		INService GetServiceOfType(Type serviceType);
	}
	#endregion

	#region INService

	/// <summary>
	/// Interface implemented by NService instances.
	/// </summary>
	public interface INService : INReferenceProvider
	{
		/// <summary>
		/// Gets/sets the service name.
		/// </summary>
		string Name
		{
			// Name is the key that services are identified by. The history service uses a fixed
			// name by default.
			get;
			set;
		}
		/// <summary>
		/// Starts the service.
		/// </summary>
		void Start();
		/// <summary>
		/// Stops the service.
		/// </summary>
		void Stop();
		/// <summary>
		/// Pauses the service.
		/// </summary>
		void Pause();
		/// <summary>
		/// Resumes the service.
		/// </summary>
		void Resume();
		/// <summary>
		/// Restarts the service.
		/// </summary>
		void Restart();
		/// <summary>
		/// Gets the status of the service
		/// </summary>
		ServiceStatus Status
		{
			// The history service records, undoes and redoes only while the status is Started.
			// When paused, it silently ignores requests.
			get;
		}
	}
	#endregion

}
