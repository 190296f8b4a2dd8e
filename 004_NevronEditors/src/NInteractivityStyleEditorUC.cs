/*
 * Edits an interactivity style as an ordered list of attributes. A list box on the left names each
 * attribute, a property grid on the right edits the selected one, and a bottom toolbar adds,
 * deletes and reorders entries. The Style setter clones the incoming collection into
 * m_InteractivityAttributes and fills the list box with one item per attribute, so a list box
 * index and a collection index name the same attribute; the add, delete and move actions update
 * both together to keep that alignment. Selecting a list item points the property grid at the
 * attribute with that index, and UpdateCommands then enables only the actions the selection
 * allows. The Style getter returns a new style holding a clone of the working collection.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Imaging;
using System.Reflection;

using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
using Nevron.Utility;

namespace Nevron.Editors
{
	/// <summary>
	/// Editor user control for interactivity styles.
	/// </summary>
	public class NInteractivityStyleEditorUC : NStyleEditorUC
	{
		#region Fields

		private Panel PropertyGridPanel;
		private NToolbar AttributesToolBar;
		private Panel AttributesPanel;
		private PropertyGrid PropertyGrid;
		private NListBox InteractivityAttributesListBox;
	
		private NCommand m_AddCommand;
		private NCommand m_RemoveCommand;
		private NCommand m_UpCommand;
		private NCommand m_DownCommand;

		private IContainer components;
		/// <summary>
		/// Working copy that the toolbar edits; it stays null until a style with a collection is
		/// loaded or the first attribute is added.
		/// </summary>
		private NInteractivityAttributeCollection m_InteractivityAttributes = null;

        private NStudioBase m_ImageListBuilder;
		
		#endregion

		#region Construction

		public NInteractivityStyleEditorUC()
		{
            m_ImageListBuilder = new NStudioBase();

			InitializeComponent();

			// The list box shares the builder's image list, so the indices returned by
			// GetImageIndexForType resolve against the same images.
			InteractivityAttributesListBox.ImageList = m_ImageListBuilder.ImageList;
			
            // Init toolbar
			AttributesToolBar = new NToolbar();
			AttributesToolBar.Dock = DockStyle.Bottom;
			AttributesToolBar.Location = new System.Drawing.Point(1000,1000);
			AttributesToolBar.Name = "AttributesToolBar";
            AttributesToolBar.Size = new System.Drawing.Size(20, 20);
            AttributesToolBar.AutoSize = false;
		    AttributesToolBar.HasGripper = false;
			AttributesToolBar.CommandClick += new CommandEventHandler(this.OnToolbarCommandClicked);

            // Init images
			Assembly Assembly = GetType().Assembly;

			// The order of these icons fixes the indices 0 to 3 that the four commands use as
			// ImageIndex below.
			NIconInfoList IconInfoList = new NIconInfoList();
			IconInfoList.Add(new NIconInfo("Framework.New.ico", Assembly) );			// 0
            IconInfoList.Add(new NIconInfo("Framework.Delete.ico", Assembly));		// 1
			IconInfoList.Add(new NIconInfo("Framework.UpArrow.ico", Assembly));		// 2
			IconInfoList.Add(new NIconInfo("Framework.DownArrow.ico", Assembly));		// 3
			
			AttributesToolBar.ImageList = IconInfoList.CreateImageList();


			// Add button
			m_AddCommand = new NCommand();
			m_AddCommand.Properties.ImageIndex = 0;
            m_AddCommand.Properties.TooltipText = "New";
			// Delete button
			m_RemoveCommand = new NCommand();
			m_RemoveCommand.Properties.ImageIndex = 1;
            m_RemoveCommand.Properties.TooltipText = "Delete";
			// Up button
			m_UpCommand = new NCommand();
			m_UpCommand.Properties.ImageIndex = 2;
            m_UpCommand.Properties.TooltipText = "Move Up";
			// Down button
			m_DownCommand = new NCommand();
			m_DownCommand.Properties.ImageIndex = 3;
            m_DownCommand.Properties.TooltipText = "Move Down";

			AttributesToolBar.Commands.AddRange(new NCommand[] {m_AddCommand, m_RemoveCommand, m_UpCommand, m_DownCommand});

			// Init toolbar
			AttributesToolBar.Parent = this.AttributesPanel;
            // The height is set by hand from the preferred height plus 4, since AutoSize is turned
            // off above.
            AttributesToolBar.Height = AttributesToolBar.PrefferedSize.Height + 4;
			// Sending the bottom-docked toolbar to the back makes it dock before the filling list
			// box, so the list takes only the space left above the toolbar.
			AttributesToolBar.SendToBack();
		}

		#endregion

		#region Public Properties

		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		override public INAttribute Style
		{
			// Returns a fresh style on each call, holding a clone of the collection, so later
			// changes made by the caller don't reach the editor's working copy; with no collection
			// loaded, the new style keeps its default.
			get
			{
				NInteractivityStyle oStyle = new NInteractivityStyle();

				if(m_InteractivityAttributes != null)
					oStyle.InteractivityAttributes = (NInteractivityAttributeCollection)m_InteractivityAttributes.Clone();
				
				return oStyle;
			}
			set
			{
				// While this flag is set, the base OnStyleChanged raises nothing during the
				// refill.
				m_bUpdating = true;

				// A null value or a style of another type loads as an empty interactivity style.
				NInteractivityStyle oStyle = value as NInteractivityStyle;
			
				if(oStyle == null)
				{
					oStyle = new NInteractivityStyle();
				}
				
				// Clear Old
				InteractivityAttributesListBox.Items.Clear();

				// Reset before the null check, so that loading a style without a collection leaves
				// no attributes from the previous style behind.
				m_InteractivityAttributes = null;

				if(oStyle.InteractivityAttributes != null)
				{
					// Edits act on this clone, so the caller's style object is not changed by the
					// editor.
					m_InteractivityAttributes = (NInteractivityAttributeCollection)oStyle.InteractivityAttributes.Clone();

					// Init
					foreach(NInteractivityAttribute oInteractivityAttribute in m_InteractivityAttributes)
					{
						InteractivityAttributeType eInteractivityAttributeType = oInteractivityAttribute.AttributeType;

						NListBoxItem oItem	= new NListBoxItem();
						
						oItem.Text			= GetFriendlyName(eInteractivityAttributeType);

						oItem.ImageIndex = m_ImageListBuilder.GetImageIndexForType(oInteractivityAttribute.GetType());

						InteractivityAttributesListBox.Items.Add(oItem);
					}

					// Select
					if(InteractivityAttributesListBox.Items.Count > 0)
						InteractivityAttributesListBox.SelectedIndex = 0;					
				}

				// Update
				UpdateCommands();

				// The flag is cleared here so that later edits raise StyleChanged again.
				m_bUpdating = false;
			}
		}

		#endregion

		#region Dispose

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			
			base.Dispose( disposing );
		}

		#endregion

		#region Component Designer generated code
		private void InitializeComponent()
		{
			this.PropertyGrid = new System.Windows.Forms.PropertyGrid();
			this.InteractivityAttributesListBox = new NListBox();
			this.AttributesPanel = new System.Windows.Forms.Panel();
			this.PropertyGridPanel = new System.Windows.Forms.Panel();
			this.AttributesPanel.SuspendLayout();
			this.PropertyGridPanel.SuspendLayout();
			this.SuspendLayout();
			// 
			// PropertyGrid
			// 
			this.PropertyGrid.CommandsVisibleIfAvailable = true;
			this.PropertyGrid.Cursor = Cursors.HSplit;
			this.PropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.PropertyGrid.LargeButtons = false;
			this.PropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.PropertyGrid.Location = new System.Drawing.Point(0, 0);
			this.PropertyGrid.Name = "PropertyGrid";
			this.PropertyGrid.Size = new System.Drawing.Size(232, 288);
			this.PropertyGrid.TabIndex = 2;
			this.PropertyGrid.Text = "PropertyGrid";
			this.PropertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
			this.PropertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// InteractivityAttributesListBox
			// 
			this.InteractivityAttributesListBox.Dock = System.Windows.Forms.DockStyle.Fill;
			this.InteractivityAttributesListBox.Location = new System.Drawing.Point(0, 0);
			this.InteractivityAttributesListBox.Name = "InteractivityAttributesListBox";
			this.InteractivityAttributesListBox.Size = new System.Drawing.Size(144, 286);
			this.InteractivityAttributesListBox.TabIndex = 3;
			this.InteractivityAttributesListBox.SelectedIndexChanged += new System.EventHandler(this.OnInteractivityAttributesListBoxSelectedIndexChanged);
			// 
			// AttributesPanel
			// 
			this.AttributesPanel.Controls.Add(this.InteractivityAttributesListBox);
			this.AttributesPanel.Dock = System.Windows.Forms.DockStyle.Left;
			this.AttributesPanel.Location = new System.Drawing.Point(0, 0);
			this.AttributesPanel.Name = "AttributesPanel";
			this.AttributesPanel.Size = new System.Drawing.Size(144, 288);
			this.AttributesPanel.TabIndex = 4;
			// 
			// PropertyGridPanel
			// 
			this.PropertyGridPanel.Controls.Add(this.PropertyGrid);
			this.PropertyGridPanel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.PropertyGridPanel.Location = new System.Drawing.Point(144, 0);
			this.PropertyGridPanel.Name = "PropertyGridPanel";
			this.PropertyGridPanel.Size = new System.Drawing.Size(232, 288);
			this.PropertyGridPanel.TabIndex = 5;
			// 
			// NInteractivityStyleEditorUC
			// 
			this.Controls.Add(this.PropertyGridPanel);
			this.Controls.Add(this.AttributesPanel);
			this.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Name = "NInteractivityStyleEditorUC";
			this.Size = new System.Drawing.Size(376, 288);
			this.AttributesPanel.ResumeLayout(false);
			this.PropertyGridPanel.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		#region Private Methods

		/// <summary>
		/// Enables commands from the selection: with no selection only Add stays usable, and Up or
		/// Down are enabled only when a neighbour exists in that direction. For example, with three
		/// items, index 0 allows Down only, index 2 allows Up only, and a single item allows
		/// neither.
		/// </summary>
		private void UpdateCommands()
		{
			int nIndex = this.InteractivityAttributesListBox.SelectedIndex;

			if(nIndex == -1)
			{
				// No item
				this.m_RemoveCommand.Enabled = false;
				this.m_DownCommand.Enabled = false;
				this.m_UpCommand.Enabled = false;
			}
			else
			{
				this.m_RemoveCommand.Enabled = true;

				this.m_DownCommand.Enabled = (nIndex == (InteractivityAttributesListBox.Items.Count - 1)) ? false : true;
				this.m_UpCommand.Enabled = (nIndex == 0) ? false : true;
			}
		}
		/// <summary>
		/// Maps each known attribute type to a display name; any other value falls back to
		/// "Custom".
		/// </summary>
		protected string GetFriendlyName(InteractivityAttributeType attributeType)
		{
			switch (attributeType) 
			{
				case InteractivityAttributeType.UrlLink: return "Url link";
				case InteractivityAttributeType.Cursor: return "Cursor";
				case InteractivityAttributeType.Tooltip: return "Tooltip";
				case InteractivityAttributeType.CustomScript: return "Custom script";
				case InteractivityAttributeType.CustomMapAreaAttribute: return "Custom map area attribute";
				default: return "Custom";
			}
		}
		/// <summary>
		/// Exchanges two positions in both the collection and the list box so their indices stay
		/// aligned; the move handlers pass two adjacent, valid indices.
		/// </summary>
		private void SwapAttributes(int nIndex, int nOtherIndex)
		{
			// Swap array list
			object oTemp = m_InteractivityAttributes[nOtherIndex];
			m_InteractivityAttributes[nOtherIndex] = m_InteractivityAttributes[nIndex];
			m_InteractivityAttributes[nIndex] = oTemp;

			// Swap list view items
			oTemp = this.InteractivityAttributesListBox.Items[nOtherIndex].Clone();
			// Both items are copied before either slot is overwritten, so each slot receives the
			// other's content.
			this.InteractivityAttributesListBox.Items[nOtherIndex] = (NListBoxItem)this.InteractivityAttributesListBox.Items[nIndex].Clone();
			this.InteractivityAttributesListBox.Items[nIndex] = (NListBoxItem)oTemp;
		}
		#endregion

		#region Event Handling

		/// <summary>
		/// Dispatches on the clicked command and ends by refreshing the command states for the new
		/// selection. Remove, Up and Down rely on UpdateCommands having disabled them when the
		/// selection makes them impossible.
		/// </summary>
		private void OnToolbarCommandClicked(object sender, CommandEventArgs e)
		{
			if(e.Command == m_AddCommand)
			{
				// Only these five attribute types are offered in the creation dialog.
				NInstanceList TypeList = new NInstanceList();
				TypeList.Add(typeof(NUrlLinkAttribute));
				TypeList.Add(typeof(NCursorAttribute));
				TypeList.Add(typeof(NTooltipAttribute));
				TypeList.Add(typeof(NCustomScriptAttribute));
				TypeList.Add(typeof(NCustomMapAreaAttribute));
			

				NCreateObjectInstanceForm oFrm = new NCreateObjectInstanceForm(TypeList);
				oFrm.Text = "Add Interactivity Attribute";
		
				// Cancelling the dialog leaves both the collection and the list unchanged.
				if(oFrm.ShowDialog() != DialogResult.OK)
					return;
			
				// Create interactivity attribute
				NInteractivityAttribute  oInteractivityAttribute = (NInteractivityAttribute)oFrm.NewObject;
			
				// m_InteractivityAttributes is null if the loaded style had no collection, so one
				// is created first.
				if(m_InteractivityAttributes == null)
					m_InteractivityAttributes = new NInteractivityAttributeCollection();

				// The attribute goes into the collection before its list item, because selecting
				// the new item fires the selection handler, which reads the collection at that
				// index.
				m_InteractivityAttributes.Add(oInteractivityAttribute);
		
				// Add item in the list
				NListBoxItem oItem = new NListBoxItem();
						
				oItem.Text = NStringHelpers.TypeNameToName(oInteractivityAttribute.GetType().ToString(), false, false); 
				oItem.ImageIndex = m_ImageListBuilder.GetImageIndexForType(oFrm.NewObject.GetType());
				
				InteractivityAttributesListBox.Items.Add(oItem);
			
				// Select the new item
				InteractivityAttributesListBox.SelectedIndex = InteractivityAttributesListBox.Items.Count - 1;
				InteractivityAttributesListBox.Focus();
			}
			else if(e.Command == m_RemoveCommand)
			{
				int nCurrIndex = this.InteractivityAttributesListBox.SelectedIndex;

				// Remove interactivity attribute
				this.m_InteractivityAttributes.RemoveAt(nCurrIndex);

				// The list item is removed after the attribute, so any selection change raised
				// here reads an already shortened collection.
				this.InteractivityAttributesListBox.Items.RemoveAt( nCurrIndex );
				// Selection moves to the previous item; if the first item was removed, it moves to
				// the new first item, or to -1 when the list is empty. For example, removing index
				// 0 of three leaves index 0 selected, and removing the last remaining item gives
				// Math.Min(0, -1) = -1, so nothing is selected.
				nCurrIndex --;
				if(nCurrIndex < 0)
				{
					nCurrIndex = Math.Min(0, this.InteractivityAttributesListBox.Items.Count - 1);
				}
				if(nCurrIndex != -1)
				{
					this.InteractivityAttributesListBox.SelectedIndex = nCurrIndex;
				}

				this.InteractivityAttributesListBox.Focus();
			}

			else if(e.Command == m_UpCommand)
			{
				int nIndex = this.InteractivityAttributesListBox.SelectedIndex;
				int nOtherIndex = nIndex-1;

				// Swaps the selected attribute with the one above it, then moves the selection up
				// so the same attribute stays selected.
				SwapAttributes(nIndex, nOtherIndex);

				nIndex --;
				this.InteractivityAttributesListBox.SelectedIndex = nIndex;

				this.InteractivityAttributesListBox.Focus();
			}
			else if(e.Command == m_DownCommand)
			{
				// Here nIndex is the item below the selection and nOtherIndex is the selection
				// itself, so selecting nIndex after the swap keeps the moved attribute selected.
				// For example, with selection 1, items 1 and 2 swap and index 2 becomes selected.
				int nIndex = this.InteractivityAttributesListBox.SelectedIndex + 1;
				int nOtherIndex = nIndex-1;

				SwapAttributes(nIndex, nOtherIndex);

				this.InteractivityAttributesListBox.SelectedIndex = nIndex;

				this.InteractivityAttributesListBox.Focus();
			}

			UpdateCommands();
		}

		/// <summary>
		/// Shows the attribute at the selected index in the property grid, or clears the grid when
		/// nothing is selected.
		/// </summary>
		private void OnInteractivityAttributesListBoxSelectedIndexChanged(object sender, EventArgs e)
		{
		   int NItemIndex = InteractivityAttributesListBox.SelectedIndex;
			
		   if(NItemIndex == -1)
			{
				PropertyGrid.SelectedObject = null;
			}
		   else
		   {	
			   PropertyGrid.SelectedObject = m_InteractivityAttributes[NItemIndex];
		   }
			
		   UpdateCommands();
		}

		#endregion
	}
}
