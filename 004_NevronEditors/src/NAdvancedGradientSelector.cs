/*
 * Holds gradient swatch panels, showing either the custom gradients read from the gallery store or
 * 15 built-in gradients of one scheme. Init turns each stored gradient into a custom panel, then
 * calls LoadGradientsInSelector, which fills the visible panel list from the custom list or the
 * built-in scheme and keeps the old selection index in range. Setting
 * SelectedAdvancedGradientDescription drops panels not stored in the gallery from view, then
 * selects an equal gradient or appends a new custom panel. SaveCustomGradients writes the
 * gallery-flagged custom panels back to the store. In custom mode the visible list and
 * m_arrCustomAdvancedGradients hold the same panel objects.
 */
using System;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;
using Nevron.GraphicsCore;
namespace Nevron.Editors
{ 
	internal class NAdvancedGradientSelector : NImageSelector
	{
		/// <summary>
		/// Passed to LoadGradientsInSelector by Init; both constructors set it true, so the custom
		/// set is shown first.
		/// </summary>
		protected bool m_bUseCustomGradients;
		protected System.Collections.ArrayList m_arrCustomAdvancedGradients;

		public NAdvancedGradientSelector(Size panelSize, Size panelDistance, LayoutStrategy layoutStrategy) : base(panelSize, panelDistance, layoutStrategy)
		{
			m_bUseCustomGradients = true;
			m_arrCustomAdvancedGradients = new ArrayList();
			Init();
		}
		
		public NAdvancedGradientSelector() : base(new Size(60,60), new Size(2,2), LayoutStrategy.lsHorizontalOverflow)
		{
			m_bUseCustomGradients = true;
			m_arrCustomAdvancedGradients = new ArrayList();
			Init();
		}
		public System.Collections.ArrayList CustomAdvancedGradients
		{
			get
			{
				return m_arrCustomAdvancedGradients;
			}
		}
		public NAdvancedGradientFillStyle SelectedAdvancedGradientDescription
		{
			get
			{
				NAdvancedGradientImageItem panel = (NAdvancedGradientImageItem)this.SelectedPanel;
				if (panel == null) 
					return null;
				else
					return panel.AdvancedGradientDescription;
			}
			// Panels whose StoreInGallery is false are removed back to front, so RemoveAt never
			// shifts an index still to be visited; they stay in m_arrCustomAdvancedGradients.
			set
			{
				//First remove all custom panels
				for(int i = m_arrPanels.Count - 1; i >= 0; i --)
				{
					NAdvancedGradientImageItem lpanel = (NAdvancedGradientImageItem)m_arrPanels[i];
					
					if(!lpanel.StoreInGallery)
						m_arrPanels.RemoveAt(i);					
				} //for		
				
				//Then search the others
				int index = 0;
				for(; index < m_arrPanels.Count; index ++)
				{
					NAdvancedGradientImageItem lpanel = (NAdvancedGradientImageItem)m_arrPanels[index];
					
					// Matching uses Equals on the description, and the first equal panel wins.
					if(lpanel.AdvancedGradientDescription.Equals(value))
						break;

				} //for	
			
				// With no match the loop ends at Count, e.g. 3 panels and no match gives index 3,
				// so a new panel is built.
				if(index < m_arrPanels.Count)
					this.SelectedPanelIndex = index;					
				else //new one
				{
					// The new panel goes into both lists, so it reappears when the custom set is
					// reloaded.
					NAdvancedGradientImageItem lpanel = new NAdvancedGradientImageItem(this, 4, value);
					m_arrPanels.Add(lpanel);
					m_arrCustomAdvancedGradients.Add(lpanel);
					this.SelectedPanelIndex = m_arrPanels.Count - 1;

					RearrangePanels();
				}

				SmartInvalidate();
			}
		}		   
		public void LoadGradientsInSelector(bool bUseCustomGradients, AdvancedGradientScheme nAdvancedGradientScheme)
		{			
			// Saved first because ClearPanels empties the list the index refers to.
			int nSelectedPanelIndex = this.SelectedPanelIndex;
			
			ClearPanels();
				
			if(bUseCustomGradients)
			{
				for (int i = 0; i < m_arrCustomAdvancedGradients.Count; i ++)
					m_arrPanels.Add(m_arrCustomAdvancedGradients[i]);
			}
			else //built in
			{
				// The built-in set is members 0 to 14 of the chosen scheme.
				for (int i = 0; i < 15; i ++)
				{
					NAdvancedGradientFillStyle component = new NAdvancedGradientFillStyle(nAdvancedGradientScheme, i);
					NAdvancedGradientImageItem panel = new NAdvancedGradientImageItem(this, 4, component);	
					m_arrPanels.Add(panel);
				}		
			}

			RearrangePanels();		
		
			//Restore selected index
			if(nSelectedPanelIndex >= m_arrPanels.Count)
				nSelectedPanelIndex = m_arrPanels.Count - 1;
			// The index is clamped to the last panel first, e.g. 20 with 15 built-ins becomes 14;
			// a -1 selection or an empty list leaves the selection unchanged.
			if(nSelectedPanelIndex >= 0)
				this.SelectedPanelIndex = nSelectedPanelIndex;
		}
		internal void SaveCustomGradients()
		{
			// clear the store
			NAdvancedGradientGallery store = new NAdvancedGradientGallery();

			// Clearing the new store means only the panels added below are registered.
			store.Clear();

			NAdvancedGradientImageItem panel;

			for (int i = 0; i < m_arrCustomAdvancedGradients.Count; i ++)
			{	
				panel = (NAdvancedGradientImageItem)m_arrCustomAdvancedGradients[i];
	
				// Only panels flagged StoreInGallery are saved, each with its alias.
				if(panel.StoreInGallery)
					store.Add(new NAdvancedGradientStyleItem(panel.AdvancedGradientDescription, panel.Alias));				
			}			
			store.RegisterAsRoot();
		}  
		protected void Init()
		{
			ClearPanels();
			m_arrCustomAdvancedGradients.Clear();

			NAdvancedGradientImageItem panel;

			//Load custom gradients
			NAdvancedGradientGallery store = new NAdvancedGradientGallery();
			// Each stored item becomes a custom panel flagged StoreInGallery that keeps its alias.
			for (int i = 0; i < store.Count; i ++)
			{
				NAdvancedGradientStyleItem advGenStoreElement = (NAdvancedGradientStyleItem)store[i];
				panel = new NAdvancedGradientImageItem(this, 4, advGenStoreElement.AdvancedGradientDescription);
								
				panel.Alias    = advGenStoreElement.Alias;
				panel.StoreInGallery   = true;
				
				m_arrCustomAdvancedGradients.Add(panel);		
			}
						
			// The scheme argument only matters when m_bUseCustomGradients is false.
			LoadGradientsInSelector(m_bUseCustomGradients, AdvancedGradientScheme.GradientStyle1);			

			RearrangePanels();
		}
		protected void ClearPanels()
		{
			for(int i = 0; i < m_arrPanels.Count; i ++)
			{
				NAdvancedGradientImageItem panel = (NAdvancedGradientImageItem)m_arrPanels[i];

				// Each visible panel is disposed before the list is cleared; in custom mode these
				// are the same objects held in m_arrCustomAdvancedGradients.
				panel.Dispose();
			}
			
			m_arrPanels.Clear();
		}
	}
}
