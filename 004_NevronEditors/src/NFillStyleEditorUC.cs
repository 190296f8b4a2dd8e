/*
 * Base control for fill style editors that holds the material and image-filter parts of a fill
 * style while they are edited. DecomposeFillStyle reads those parts from a style into the fields.
 * The two Edit methods replace them through modal editors and then raise OnStyleChanged.
 * ComposeFillStyle writes them back into a target style, and derived editors can override both
 * methods.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;

using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// NFillStyle Editor
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NFillStyleEditorBaseUC : NStyleEditorUC
	{
		#region Constructors and Destructor
		
		/// <summary>
		/// Constructor.
		/// </summary>
		public NFillStyleEditorBaseUC()
		{
			// This call is required by the Windows.Forms Form Designer.
			InitializeComponent();
		}
		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (this.components != null) 
				{
					this.components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
		#endregion

		#region Protected Methods

		//=============================================================
		protected virtual void ComposeFillStyle(NFillStyle fillStyle)
		{
			// Values are assigned as they stand, including null, so a style with no filters or
			// material gets null.
			fillStyle.m_ImageFiltersStyle = m_ImageFiltersStyle;
			fillStyle.m_MaterialStyle = m_MaterialStyle;
		}

		//=============================================================
		protected virtual void DecomposeFillStyle(NFillStyle fillStyle)
		{
			m_ImageFiltersStyle = fillStyle.m_ImageFiltersStyle;
			m_MaterialStyle = fillStyle.m_MaterialStyle;
		}

		//=============================================================
		protected bool EditMaterialStyle(object sender, System.EventArgs e)
		{
			NMaterialStyleEditor materialStyleEditor = new NMaterialStyleEditor();
			materialStyleEditor.StartPosition = FormStartPosition.CenterParent;
			materialStyleEditor.MaterialStyle = m_MaterialStyle;
				
			// Any result other than OK returns false, leaves m_MaterialStyle unchanged and raises
			// no change notification.
			if(materialStyleEditor.ShowDialog() != DialogResult.OK)
				return false;
			
			m_MaterialStyle = materialStyleEditor.MaterialStyle;

			// Notify for style change
			this.OnStyleChanged(sender, e);
			return true;
		}

		//=============================================================
		protected bool EditImageFilters(object sender, System.EventArgs e)
		{
			NImageFiltersStyle filtersStyle = m_ImageFiltersStyle;
			// A null filter style is edited as a new empty one, so the editor always gets an
			// instance.
			if(filtersStyle == null)
				filtersStyle = new NImageFiltersStyle();

			NImageFiltersStyle imageFiltersStyle;
			if(!NImageFiltersStyleTypeEditor.Edit(filtersStyle, out imageFiltersStyle))
				return false;

			// A result with no filters is stored as null, so an empty filter list and having no
			// filters end up the same.
			if(imageFiltersStyle != null && imageFiltersStyle.Filters.Count > 0)
				m_ImageFiltersStyle = imageFiltersStyle;
			else
				m_ImageFiltersStyle = null;

			this.OnStyleChanged(sender, e);
			return true;
		}
		#endregion

		#region Fields

		private System.ComponentModel.Container components;
		protected NImageFiltersStyle m_ImageFiltersStyle;
		protected NMaterialStyle m_MaterialStyle;

		#endregion
	}
}
