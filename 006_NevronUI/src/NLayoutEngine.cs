using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI
{
	/// <summary>
	/// Default layout engine interface class.
	/// </summary>
	public abstract class NLayoutEngine : INLayoutEngine
	{
		#region Constructors
		/// <summary>
		/// Constructor for the layout manager.
		/// </summary>
		public NLayoutEngine()
		{
			m_IsLayoutOperationRunning = false;
		}
		#endregion

		#region INLayoutEngine Members

		/// <summary>
		/// Layouts the elements.
		/// </summary>
		/// <param name="container">
		/// Container object. 
		/// </param>
		public virtual void Layout(INLayoutContainer container)
		{
			if(container == null)
				return;
	
			// Begin and End bracket the work so the running flag and cached targets hold only
			// during PerformLayout.
			BeginLayout(container);
			PerformLayout();
			EndLayout();
		}

		#endregion

		#region Properties
		/// <summary>
		/// Gets a value indicating whether a layout operation is being performed.
		/// </summary>
		public bool IsLayoutOperationRunning
		{
			get
			{ 
				return m_IsLayoutOperationRunning; 
			}
		}
		#endregion

		#region Protected Methods
		/// <summary>
		/// Begins a layout operation.
		/// </summary>
		protected virtual void BeginLayout(INLayoutContainer container)
		{
			m_CurrContainer = container;
			m_arrTargets	= container.Targets;
			m_IsLayoutOperationRunning = true;
			m_LayoutRect = container.LayoutRectangle;
		}
		/// <summary>
		/// This method performs the actual layout of the objects.
		/// </summary>
		protected virtual void PerformLayout()
		{
		}
		/// <summary>
		/// Ends a layout operation.
		/// </summary>
		protected virtual void EndLayout()
		{
			// The layout rectangle is kept after the layout ends; only the container and targets
			// are released.
			m_CurrContainer			= null;
			m_arrTargets			= null;
			m_IsLayoutOperationRunning = false;
		}
		#endregion

		#region Protected Properties
		/// <summary>
		/// Gets current container.
		/// </summary>
		protected INLayoutContainer CurrentContainer
		{
			get
			{ 
				return m_CurrContainer; 
			}
		}
		#endregion

		#region Data
		internal bool					m_IsLayoutOperationRunning;
		[NonSerialized] protected INLayoutContainer	m_CurrContainer;
		[NonSerialized] protected INLayoutableElement[] m_arrTargets;
		[NonSerialized] protected Rectangle			m_LayoutRect;
		[NonSerialized] protected Orientation		m_CurrOrientation;
		#endregion
	}
}
