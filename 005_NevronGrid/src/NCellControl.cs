using System;
using System.ComponentModel;
using System.Runtime.InteropServices;

using Nevron.Utility;
using Nevron.GraphicsCore;

namespace Nevron.Grid
{
	/// <summary>
	/// An abstract cell control, mechanism for associating custom controls with grid cells
	/// </summary>

	
	[ClassInterface(ClassInterfaceType.AutoDual), Serializable]
	public abstract class NCellControl: INCellControl, Nevron.Utility.INReferenceHolder, System.ICloneable
	{
		#region Fields
		/// <summary>
		/// Not marked NonSerialized, unlike in MergeCellCollection.
		/// </summary>
		[NReferenceField]
		protected INReferenceProvider m_Provider;
		#endregion

		// Construction
		#region Construction
		public NCellControl()
		{
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Returns size in device units; NSizeF.Empty means the value adds nothing to the grid
		/// size.
		/// </summary>
		public abstract NSizeF	Measure(GraphicsContext context, object obj);
		public abstract void	Draw(GraphicsContext context, NRectangleF rcBounds, object obj);
		public abstract void	WriteToImageMap(INHtmlMapWriter htmlMapWriter, NRectangleF rcBounds, object obj);
		#endregion
		
		#region INReferenceHolder Members
		/// <summary>
		/// Updates all referenced properties. Must be called when the INReferenceHolder is updated.
		/// </summary>
		/// <param name="provider">The new reference provider.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void UpdateReferences(INReferenceProvider provider)
		{
			// field to hold the reference provider
			m_Provider = provider; 

			NReflector.UpdateReferences(this, provider); 
		}
		
		/// <summary>
		/// Creates the items which are not serialized. Must be called after deserialization has occurred.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void CreateNonSerializedObjects()
		{
			NReflector.CreateNonSerializedObjects(this);
		}
		
		/// <summary>
		/// Gets the current reference provider.
		/// </summary>
		/// <returns>The current reference provider.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual Nevron.Utility.INReferenceProvider GetReferenceProvider()
		{
			return m_Provider;
		}
		#endregion

		#region ICloneable Members
		/// <summary>
		/// Creates a copy of the object
		/// </summary>
		public object Clone()
		{
			return NReflector.DeepClone(this);
		}
		#endregion

		#region INCellControl Members
		/// <summary>
		/// Lifecycle hooks that do nothing by default, for subclasses to override as needed; the
		/// control layer calls them around measure and render passes.
		/// </summary>
		public virtual void Scale(float scaleX, float scaleY)
		{
		}
		public virtual void BeforeMeasureGrid(GraphicsContext context)
		{
		}
		public virtual void AfterMeasureGrid(GraphicsContext context)
		{
		}
		public virtual void BeforeRenderGrid(GraphicsContext context)
		{
		}
		public virtual void AfterRenderGrid(GraphicsContext context)
		{
		}
		public virtual void BeforeRenderRegion(GraphicsContext context)
		{
		}
		public virtual void AfterRenderRegion(GraphicsContext context)
		{
		}
		#endregion
	}
}
