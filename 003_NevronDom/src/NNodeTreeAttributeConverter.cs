/*
 * Applies the base NCompositeConverter conversion to every attribute in an element tree. An
 * attribute is replaced only when the conversion returns a different object, and the replacement
 * goes into the same named slot of its container. Nodes are walked breadth-first at unlimited
 * depth through NodeFilter, and attributes at unlimited depth through AttributeFilter. Input that
 * is not an INElementContainer comes back unchanged, and a container comes back as the same
 * object, edited in place. Both filters start as NTrueFilter and cannot be set to null.
 */
namespace Nevron.Dom
{
	//////////////////////////////////////////////////////////////////////////////
	//NNodeTreeAttributeConverter
	public class NNodeTreeAttributeConverter : Nevron.Utility.NCompositeConverter
	{
		//////////////////////////////////////////////////////////////////////////////
		// Constructors
		public NNodeTreeAttributeConverter() : base()
		{
			m_NodeFilter = new Nevron.Utility.NTrueFilter();
			m_AttributeFilter = new Nevron.Utility.NTrueFilter();
			Nevron.Utility.NLicenseManager.Instance.GenericProduct.RequestTypeInstantiationPermission(
				typeof(NNodeTreeAttributeConverter), 
				Nevron.Utility.PlatformType.All, 
				Nevron.Utility.EditionType.Designer);
		}

		#region Public Properties
		public Nevron.Utility.INFilter NodeFilter
		{
			get
			{
				return m_NodeFilter;
			}
			set
			{
				if(value == null)
				{
					throw new System.ArgumentNullException();
				}
				m_NodeFilter = value;
			}
		}
		public Nevron.Utility.INFilter AttributeFilter
		{
			get
			{
				return m_AttributeFilter;
			}
			set
			{
				if(value == null)
				{
					throw new System.ArgumentNullException();
				}
				m_AttributeFilter = value;
			}
		}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Methods
		#region Public Methods
		public override object Convert(object obj)
		{
			INElementContainer container = obj as INElementContainer;
			if(container == null)
			{
				return obj;
			}

			// -1 means no depth limit for either nodes or attributes.
			NNodeTreeAttributeEnumerator enumerator = new NNodeTreeAttributeEnumerator(	container, 
																							m_NodeFilter, 
																							-1, 
																							TreeTraversalOrder.BreadthFirst, 
																							m_AttributeFilter, 
																							-1);
			while(enumerator.MoveNext())
			{
				INAttribute attribute = (INAttribute)enumerator.Current;
				INAttribute newAttribute = base.Convert(attribute) as INAttribute;

				// A reference comparison: a conversion that returns the same object leaves the
				// tree untouched.
				if(newAttribute != attribute)
				{
					INAttributeContainer parent = attribute.AttributeContainer;
					// An attribute without a container is left as it is.
					if(parent != null)
					{
						string attributeName = parent.GetAttributeName(attribute);
						parent.SetAttributeByName(attributeName, newAttribute);
					}
				}
			}

			return obj;
		}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Fields
		#region Fields
		Nevron.Utility.INFilter m_NodeFilter;
		Nevron.Utility.INFilter m_AttributeFilter;
		#endregion
	};
}
