/*
 * Provides an abstract base for attributes attached to DOM elements, which find their
 * collaborators through a chain of reference providers instead of holding them across
 * serialization. UpdateReferences caches the history service, attribute container and observer
 * from the provider. It then passes the attribute itself as the provider to each child attribute,
 * so a nested attribute resolves a type first against its parent attribute and then further up the
 * chain. The dotted FullAttributeName, built from container names, identifies the attribute in
 * observer notifications and in history records. The protected helpers wrap the history service
 * and the observer and do nothing while those references are null, so nothing is recorded or
 * observed until UpdateReferences has attached the attribute.
 */
namespace Nevron.Dom
{
	//ensure serialization
	[System.Serializable]
	//////////////////////////////////////////////////////////////////////////////
	//NAttribute
	public abstract class NAttribute : Nevron.Utility.INReferenceHolder, Nevron.Utility.INReferenceProvider, INAttribute, System.ICloneable, INHistoryCallback
	{
		#region ReferenceFields
		/// <summary>
		/// The reference fields are NonSerialized, so after deserialization they hold null until
		/// UpdateReferences runs again.
		/// </summary>
		[System.NonSerialized]
		[Nevron.Utility.NReferenceField]
		internal NElementHistoryService			m_HistoryService = null;
		[System.NonSerialized]
		[Nevron.Utility.NReferenceField]
		internal INAttributeObserver			m_AttributeObserver = null;
		[System.NonSerialized]
		[Nevron.Utility.NReferenceField]
		internal INAttributeContainer			m_Container = null;
		/// <summary>
		/// The link to the next holder up the chain; ProvideReference and OwnerElement fall back to
		/// it.
		/// </summary>
		[System.NonSerialized]
		[System.Xml.Serialization.XmlIgnore]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		[Nevron.Utility.NReferenceField]
		public Nevron.Utility.INReferenceProvider	m_Provider = null;
		#endregion

		#region Constructors
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public NAttribute()
		{
			m_Provider = null;
		}
		public NAttribute(NAttribute source)
		{
			// The copy constructor takes nothing from source, so a copy starts detached until
			// UpdateReferences attaches it.
			m_Provider = null;
		}
		#endregion

		#region ICloneable Implementation
		public virtual object Clone()
		{
			return Nevron.Utility.NReflector.DeepClone(this);
		}
		#endregion

		#region INReferenceHolder Implementation
		/// <summary>
		/// A request is answered by this attribute when it is an instance of the requested type;
		/// otherwise it goes up to the provider, and the result is null when there is no provider.
		/// For example, a child updated with this attribute as its provider asks for
		/// INAttributeContainer and gets this attribute back, because this attribute is a
		/// container.
		/// </summary>
		public virtual object ProvideReference(System.Type parentType)
		{
			if(parentType.IsInstanceOfType(this))
			{
				return this;
			}
			return m_Provider != null ? m_Provider.ProvideReference(parentType) : null;
		}
		public virtual void UpdateReferences(Nevron.Utility.INReferenceProvider provider)
		{
			// The provider is stored before the children are visited, so lookups that children
			// pass up through this attribute already reach the new chain.
			m_Provider = provider;
			if(provider != null)
			{
				m_HistoryService = provider.ProvideReference(typeof(NElementHistoryService)) as NElementHistoryService;
				m_Container = provider.ProvideReference(typeof(INAttributeContainer)) as INAttributeContainer;
				m_AttributeObserver = provider.ProvideReference(typeof(INAttributeObserver)) as INAttributeObserver;
			}
			else
			{
				// A null provider detaches the attribute and clears every cached reference.
				// Children are still visited and keep this attribute as their provider, but their
				// lookups past it now end at null.
				m_HistoryService = null;
				m_Container = null;
				m_AttributeObserver = null;
			}

			//propagate UpdateReferences to children
			INAttributeContainer container = this as INAttributeContainer;
			if(container != null)
			{
				NAttributeList attributes = container.Attributes;
				if(attributes != null)
				{
					int nCount = attributes.Count;
					for(int i = 0; i < nCount; i ++)
					{
						// Child attributes that are not INReferenceHolder are skipped.
						Nevron.Utility.INReferenceHolder reference = attributes[i] as Nevron.Utility.INReferenceHolder;
						if(reference != null)
						{
							reference.UpdateReferences(this);
						}
					}
				}
			}
		}
		public virtual void CreateNonSerializedObjects()
		{
			Nevron.Utility.NReflector.CreateNonSerializedObjects(this);
		}
		public virtual Nevron.Utility.INReferenceProvider GetReferenceProvider()
		{
			return m_Provider;
		}
		#endregion

		#region Properties
		[System.ComponentModel.Browsable(false)]
		[System.Xml.Serialization.XmlIgnore]
		public string					AttributeName
		{
			get
			{
				INAttributeContainer container = AttributeContainer;
				// A detached attribute has an empty name.
				return container != null ? container.GetAttributeName(this) : "";
			}
		}
		[System.ComponentModel.Browsable(false)]
		[System.Xml.Serialization.XmlIgnore]
		public string					FullAttributeName
		{
			get
			{
				string name = AttributeName;
				// The name is prefixed with the parent's full name only when the container is
				// itself an INAttribute. For example, "Color" inside an attribute named "Fill"
				// gives "Fill.Color", and a top-level attribute gives just "Color".
				INAttribute parent = AttributeContainer as INAttribute;
				if(parent != null)
				{
					return parent.FullAttributeName + "." + name;
				}
				return name;
			}
		}
		[System.ComponentModel.Browsable(false)]
		[System.Xml.Serialization.XmlIgnore]
		public INAttributeContainer		AttributeContainer
		{
			get
			{
				return m_Container;
			}
		}
		#endregion
		
		#region INHistoryCallback Members
		public virtual void OnStateChangingFromHistory(string hint)
		{
		}

		/// <summary>
		/// Runs after history restores this attribute's state, and re-resolves its reference fields
		/// from the provider it already holds.
		/// </summary>
		public virtual void OnStateChangedFromHistory(string hint)
		{
			//if the attribue has reference fields, we need to update them here
			Nevron.Utility.NReflector.UpdateReferences(this, m_Provider);
		}

		public virtual void OnHistoryAction(string action)
		{
		}
		#endregion

		#region protected members
		[System.ComponentModel.Browsable(false)]
		[System.Xml.Serialization.XmlIgnore]
		public NElementHistoryService HistoryService
		{
			get
			{
				return m_HistoryService;
			}
		}
		[System.ComponentModel.Browsable(false)]
		[System.Xml.Serialization.XmlIgnore]
		public INAttributeObserver AttributeObserver
		{
			get
			{
				return m_AttributeObserver;
			}
		}
		[System.Xml.Serialization.XmlIgnore]
		[System.ComponentModel.Browsable(false)]
		public INElement OwnerElement
		{
			get
			{ 
				// The owner element is looked up through the chain on each call rather than
				// cached, so it follows the current provider.
				if(m_Provider == null)
				{
					return null;
				}
				return m_Provider.ProvideReference(typeof(INElement)) as INElement;
			}
		}

		protected virtual bool OnPropertyChanging(string propertyName, object newValue)
		{
			INAttributeObserver observer = AttributeObserver;
			// With no observer the change is allowed; otherwise the observer can veto it by
			// returning false.
			return observer == null || observer.OnAttributePropertyChanging(FullAttributeName, propertyName, newValue);
		}

		protected virtual void OnPropertyChanged(string propertyName)
		{
			INAttributeObserver observer = AttributeObserver;
			if(observer != null)
			{
				observer.OnAttributePropertyChanged(FullAttributeName, propertyName);
			}
		}

		protected virtual void OnChanged()
		{
			INAttributeObserver observer = AttributeObserver;
			if(observer != null)
			{
				observer.OnAttributeChanged(FullAttributeName);
			}
		}

		protected virtual void StartTransaction(string description)
		{
			if(m_HistoryService != null)
			{
				m_HistoryService.StartTransaction(description);
			}
		}
		
		protected virtual bool Commit()
		{
			// False is returned both when there is no history service and when the service's
			// Commit returns false.
			return m_HistoryService != null ? m_HistoryService.Commit() : false;
		}
		
		protected virtual void Rollback()
		{
			if(m_HistoryService != null)
			{
				m_HistoryService.Rollback();
			}
		}

		protected virtual void RecordOperation(NOperation operation)
		{
			if(m_HistoryService != null)
			{
				m_HistoryService.RecordOperation(operation);
			}
		}

		/// <summary>
		/// Records nothing when there is no history service or no owner element. The resource
		/// format receives the property name as its first argument and the full attribute name as
		/// its second.
		/// </summary>
		protected virtual void RecordProperty(string propertyName)
		{
			if(m_HistoryService == null)
			{
				return;
			}

			//try to find the owner of this attribute
			INElement element = OwnerElement;
			if(element == null)
			{
				return;
			}

			//construct the name of the attribute relative to the owner element
			string fullAttributeName = FullAttributeName;
			string operationDescription = string.Format(NFR.HistoryFormatAttributePropertyChange, 
														propertyName, 
														fullAttributeName);
			
			m_HistoryService.RecordAttributePropertyChange(operationDescription, 
															element, 
															fullAttributeName, 
															propertyName);
		}

		/// <summary>
		/// Records the property change, then pauses the history service; EndProperty must follow to
		/// resume it.
		/// </summary>
		protected virtual void StartProperty(string propertyName)
		{
			RecordProperty(propertyName);
			if(m_HistoryService != null)
			{
				m_HistoryService.Pause();
			}
		}
		
		protected virtual void EndProperty()
		{
			if(m_HistoryService != null)
			{
				m_HistoryService.Resume();
			}
		}
		
		protected virtual void RecordState(string description, string hint)
		{
			if(m_HistoryService == null)
			{
				return;
			}

			//try to find the owner of this attribute
			INElement element = OwnerElement;
			if(element == null)
			{
				return;
			}

			//construct the name of the attribute relative to the owner element
			string fullAttributeName = FullAttributeName;
			
			m_HistoryService.RecordAttributeStateChange(description, 
														 element, 
														 fullAttributeName, 
														 hint);
		}
		
		/// <summary>
		/// Same guards as the other overload; the field names are passed through to the history
		/// service with the record.
		/// </summary>
		protected virtual void RecordState(string description, string[] fields, string hint)
		{
			if(m_HistoryService == null)
			{
				return;
			}

			//try to find the owner of this attribute
			INElement element = OwnerElement;
			if(element == null)
			{
				return;
			}

			//construct the name of the attribute relative to the owner element
			string fullAttributeName = FullAttributeName;
			
			m_HistoryService.RecordAttributeStateChange(description, 
														 element, 
														 fullAttributeName, 
														 fields, 
														 hint);
		}

		protected virtual void RecordAction(string description)
		{
			if(m_HistoryService == null)
			{
				return;
			}

			//try to find the owner of this attribute
			INElement element = OwnerElement;
			if(element == null)
			{
				return;
			}

			//construct the name of the attribute relative to the owner element
			string fullAttributeName = FullAttributeName;
			m_HistoryService.RecordAttributeAction(description, element, fullAttributeName);
		}
		
		/// <summary>
		/// Calls must pair with ResumeHistoryService.
		/// </summary>
		protected virtual void PauseHistoryService()
		{
			if(m_HistoryService != null)
			{
				m_HistoryService.Pause();
			}
		}
		
		protected virtual void ResumeHistoryService()
		{
			if(m_HistoryService != null)
			{
				m_HistoryService.Resume();
			}
		}		
		#endregion
	};
}
