using System;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

using Nevron.GraphicsCore;
using Nevron.UI;
using Nevron.UI.WinForm.Controls;
using Nevron.Utility;
using Nevron.Dom;
using NCommand = Nevron.UI.WinForm.Controls.NCommand;

namespace Nevron.Editors
{
	/// <summary>
	/// User control for editing advanced gradient fill styles.
	/// </summary>
	public class NAdvancedGradientFillStyleUC : NTextureFillStyleEditorUC
	{
		public NAdvancedGradientFillStyleUC()
		{
			// Initialize all components
			InitializeComponent();

			// Setup the toolbar
			InitializeToolbar();

			// Create the image selector
			m_ImageSelector = new NAdvancedGradientSelector();

			// Construct the schemes combobox
			string[]	schemes = 
				{
					"Custom", "WhiteOnBlack", "WhiteOnRed", "WhiteOnGreen", "WhiteOnBlue",
					"Red", "Green", "Blue", "Sunset", "NightFall1", "NightFall2",
					"Ocean1", "Ocean2", "Ocean3", "Ocean4", "CalmWater1",
					"CalmWater2", "Desert1", "Desert2", "Fire1", "Fire2",
					"Fog1", "Fog2", "Mahogany1", "Mahogany2"
					};

			foreach (string scheme in schemes)
				m_PredefinedAGComboBox.Items.Add(scheme);

			m_ImageSelector = new NAdvancedGradientSelector();
			m_ImageSelector.SelectedItemChanged += new EventHandler(OnChangeAdvancedGradient);
			m_ScrollableImageSelector.ImageSelector = m_ImageSelector;

			// Select the custom item in the combobox
			m_PredefinedAGComboBox.SelectedIndex = 0;

		}

		/// <summary>
		/// Saves the user defined advanced gradients when the application is ready to exit.
		/// </summary>
		public override void SaveRegistryInformation()
		{
			// Save the user defined advanced gradients
			m_ImageSelector.SaveCustomGradients();

			// Call on the base class
			base.SaveRegistryInformation();
		}

		/// <summary>
		/// Gets or sets the fill style.
		/// </summary>
		[DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )]
		public override INAttribute Style
		{
			// The getter never returns null: with no selection it builds a default style. The
			// other fill settings are composed onto that style before it is returned.
			get
			{
				// Get the selected advanced gradient
				NAdvancedGradientFillStyle style =  m_ImageSelector.SelectedAdvancedGradientDescription;

				// If none is selected create a new one
				if (style == null)
				{
					style = new NAdvancedGradientFillStyle();
				}
				;
				// Compose the fill style
				this.ComposeFillStyle(style);


				// return the advanced gradient style
				return style;
			}
			// A null value is replaced by a default style. Any other value must be an
			// NAdvancedGradientFillStyle, or the cast throws InvalidCastException.
			set
			{
				NAdvancedGradientFillStyle style;
				if (value == null)
				{
					// Create a new one
					style = new NAdvancedGradientFillStyle();
				}
				else
				{
					// Cast it to NAdvancedGradientFillStyle
					style = (NAdvancedGradientFillStyle)value;
				}
				;
				// Set the selected advanced gradient description
				m_ImageSelector.SelectedAdvancedGradientDescription = style;

				// Setup the controls
				this.DecomposeFillStyle(style);
			}
		}


		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}


		#region Windows Form Designer generated code
		/// <summary>
		/// This method is required for Windows Form Designer support.
		/// Do not change the method contents inside the source code editor. The Forms designer might
		/// not be able to load this method if it was changed manually.
		/// </summary>
		private void InitializeComponent()
		{
			this.m_AGAliasLabel = new Nevron.UI.WinForm.Controls.NTextBox();
			this.m_AGPreviewGroupBox = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.m_ScrollableImageSelector = new NImageViewer();
			this.m_PredefinedAGComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
			this.m_AGPredefinedLabel = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.m_ShowMoreButton = new Nevron.UI.WinForm.Controls.NButton();
			this.m_MaterialButton = new Nevron.UI.WinForm.Controls.NButton();
			this.m_ImageFiltersButton = new Nevron.UI.WinForm.Controls.NButton();
			this.m_AGPreviewGroupBox.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_AGAliasLabel
			// 
			this.m_AGAliasLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.m_AGAliasLabel.ErrorMessage = null;
			this.m_AGAliasLabel.Location = new System.Drawing.Point(80, 288);
			this.m_AGAliasLabel.Name = "AGAliasTextBox";
			this.m_AGAliasLabel.Size = new System.Drawing.Size(192, 20);
			this.m_AGAliasLabel.TabIndex = 2;
			this.m_AGAliasLabel.Text = "";
			this.m_AGAliasLabel.TextChanged += new System.EventHandler(this.OnAGAliasLabelChanged);
			// 
			// m_AGPreviewGroupBox
			// 
			this.m_AGPreviewGroupBox.Controls.Add(this.m_ScrollableImageSelector);
			this.m_AGPreviewGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
			this.m_AGPreviewGroupBox.ImageIndex = 0;
			this.m_AGPreviewGroupBox.Location = new System.Drawing.Point(0, 0);
			this.m_AGPreviewGroupBox.Name = "AGPreviewGroupBox";
			this.m_AGPreviewGroupBox.Size = new System.Drawing.Size(280, 280);
			this.m_AGPreviewGroupBox.TabIndex = 0;
			this.m_AGPreviewGroupBox.TabStop = false;
			this.m_AGPreviewGroupBox.Text = "Gallery";
			// 
			// m_ScrollableImageSelector
			// 
			this.m_ScrollableImageSelector.AutoScroll = true;
			this.m_ScrollableImageSelector.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_ScrollableImageSelector.ImageSelector = null;
			this.m_ScrollableImageSelector.Location = new System.Drawing.Point(3, 16);
			this.m_ScrollableImageSelector.Name = "ScollableImageSelector";
			this.m_ScrollableImageSelector.Size = new System.Drawing.Size(274, 261);
			this.m_ScrollableImageSelector.TabIndex = 0;
			// 
			// m_PredefinedAGComboBox
			// 
			this.m_PredefinedAGComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.m_PredefinedAGComboBox.Location = new System.Drawing.Point(80, 312);
			this.m_PredefinedAGComboBox.Name = "PredefinedAGComboBox";
			this.m_PredefinedAGComboBox.Size = new System.Drawing.Size(192, 21);
			this.m_PredefinedAGComboBox.TabIndex = 4;
			this.m_PredefinedAGComboBox.SelectedIndexChanged += new System.EventHandler(this.OnPrefefinedAGChange);
			// 
			// m_AGPredefinedLabel
			// 
			this.m_AGPredefinedLabel.Location = new System.Drawing.Point(8, 312);
			this.m_AGPredefinedLabel.Name = "label9";
			this.m_AGPredefinedLabel.Size = new System.Drawing.Size(64, 21);
			this.m_AGPredefinedLabel.TabIndex = 3;
			this.m_AGPredefinedLabel.Text = "Predefined:";
			this.m_AGPredefinedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 288);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(64, 22);
			this.label1.TabIndex = 1;
			this.label1.Text = "Alias:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// m_ShowMoreButton
			// 
			this.m_ShowMoreButton.Location = new System.Drawing.Point(184, 344);
			this.m_ShowMoreButton.Name = "TextureFillStyleButton";
			this.m_ShowMoreButton.Size = new System.Drawing.Size(96, 23);
			this.m_ShowMoreButton.TabIndex = 7;
			this.m_ShowMoreButton.Text = "Texture fill style...";
			this.m_ShowMoreButton.Click += new System.EventHandler(this.OnSfaFillStyleClicked);
			// 
			// m_MaterialButton
			// 
			this.m_MaterialButton.Location = new System.Drawing.Point(0, 344);
			this.m_MaterialButton.Name = "MaterialButton";
			this.m_MaterialButton.Size = new System.Drawing.Size(80, 23);
			this.m_MaterialButton.TabIndex = 5;
			this.m_MaterialButton.Text = "Material...";
			this.m_MaterialButton.Click += new System.EventHandler(this.OnMaterialClicked);
			// 
			// m_ImageFiltersButton
			// 
			this.m_ImageFiltersButton.Location = new System.Drawing.Point(88, 344);
			this.m_ImageFiltersButton.Name = "ImageFiltersButton";
			this.m_ImageFiltersButton.Size = new System.Drawing.Size(88, 23);
			this.m_ImageFiltersButton.TabIndex = 6;
			this.m_ImageFiltersButton.Text = "Image filters...";
			this.m_ImageFiltersButton.Click += new System.EventHandler(this.OnImagefiltersClicked);
			// 
			// NAdvancedGradientFillStyleUC
			// 
			this.Controls.Add(this.m_AGAliasLabel);
			this.Controls.Add(this.m_ImageFiltersButton);
			this.Controls.Add(this.m_ShowMoreButton);
			this.Controls.Add(this.m_MaterialButton);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.m_AGPreviewGroupBox);
			this.Controls.Add(this.m_PredefinedAGComboBox);
			this.Controls.Add(this.m_AGPredefinedLabel);
			this.Name = "NAdvancedGradientFillStyleUC";
			this.Size = new System.Drawing.Size(280, 367);
			this.m_AGPreviewGroupBox.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion

		#region Event handlers
		/// <summary>
		/// Runs on every text change, including the ones made in code, and writes the text straight
		/// into the selected panel's alias.
		/// </summary>
		private void OnAGAliasLabelChanged(object sender, EventArgs e)
		{
			// Get the selected panel		
			NAdvancedGradientImageItem selectedPanel = (NAdvancedGradientImageItem)m_ImageSelector.SelectedPanel;

			if (selectedPanel != null)
				selectedPanel.Alias = m_AGAliasLabel.Text;
		}
		private void OnToolbarCommandClick(object sender, Nevron.UI.WinForm.Controls.CommandEventArgs e)
		{
			// Zoom in
			if (e.Command == m_Command_ZoomIn)
			{
				m_ScrollableImageSelector.ZoomIn();
			}
			// Zoom out
			if (e.Command == m_Command_ZoomOut)
			{
				m_ScrollableImageSelector.ZoomOut();
			}
			// Delete
			if (e.Command == m_Command_Delete)
			{
				int selectedPanelIndex = m_ImageSelector.SelectedPanelIndex;

				// -1 means no panel is selected.
				if (selectedPanelIndex != -1)
				{
					m_ImageSelector.DeletePanel(selectedPanelIndex);
					m_ImageSelector.CustomAdvancedGradients.RemoveAt(selectedPanelIndex);
				}
			}
			// New
			if (e.Command == m_Command_New)
			{
				// a predefined scheme is selected: add a copy of the selected gradient to the custom ones
				if (m_PredefinedAGComboBox.SelectedIndex != 0)
				{
					NAdvancedGradientImageItem selectedPanel =  (NAdvancedGradientImageItem)m_ImageSelector.SelectedPanel;

					if (selectedPanel != null)
					{
						// While a predefined scheme is shown, the copy goes only into the custom
						// list and not into the visible panels. It appears once the custom list is
						// loaded again.
						NAdvancedGradientImageItem custom = new NAdvancedGradientImageItem(m_ImageSelector,4,selectedPanel.AdvancedGradientDescription);
						custom.StoreInGallery = true;
						m_ImageSelector.CustomAdvancedGradients.Add(custom);
					}
				}
				// add a new default gradient to the custom ones and select it
				else
				{
					// The new panel must be in Panels and arranged before its index is selected,
					// because the index given is Panels.Count - 1.
					NAdvancedGradientImageItem selectedPanel = new NAdvancedGradientImageItem(m_ImageSelector,4,new NAdvancedGradientFillStyle());
					selectedPanel.StoreInGallery = true;
					m_ImageSelector.CustomAdvancedGradients.Add(selectedPanel);
					m_ImageSelector.Panels.Add(selectedPanel);
					m_ImageSelector.RearrangePanels();
					m_ImageSelector.SelectedPanelIndex = m_ImageSelector.Panels.Count - 1;
					// Refreshes the alias box and raises the style change for the new selection.
					OnChangeAdvancedGradient(null,null);
					m_ImageSelector.SmartInvalidate();
				}
			}

			// Edit
			if (e.Command == m_Command_Edit)
			{
				// Create the dialog
				NAdvancedGradientEditor dlge = new NAdvancedGradientEditor();

				// Get the selected panel
				NAdvancedGradientImageItem selectedPanel =  (NAdvancedGradientImageItem)m_ImageSelector.SelectedPanel;
				// The dialog works on a clone, so the panel keeps its gradient unless the dialog
				// ends with OK.
				dlge.AdvancedGradientDescription = (NAdvancedGradientFillStyle)selectedPanel.AdvancedGradientDescription.Clone();
				dlge.StartPosition = FormStartPosition.CenterParent;

				dlge.Alias = selectedPanel.Alias;
				dlge.StoreInGallery = selectedPanel.StoreInGallery;

				// Show the dialog
				if (dlge.ShowDialog() == DialogResult.OK)
				{
					// Retrieve the new data
					selectedPanel.AdvancedGradientDescription = dlge.AdvancedGradientDescription;
					selectedPanel.Alias = dlge.Alias;
					selectedPanel.StoreInGallery = dlge.StoreInGallery;
					selectedPanel.Clear();
					m_AGAliasLabel.Text = dlge.Alias;
					// Update the panels
					OnChangeAdvancedGradient(null, null);
					m_ImageSelector.SmartInvalidate();
				}
			}

			// Update the commands state
			UpdateCommandsState();
		}

		/// <summary>
		/// Edit, delete and alias editing are allowed only for a selected gradient in the custom
		/// list (combo index 0). New is always enabled on the custom list. On a predefined scheme
		/// it needs a selection to copy.
		/// </summary>
		private void UpdateCommandsState()
		{
			// This boolean holds whether a selected panel exists
			bool selectedState = (m_ImageSelector.SelectedPanel != null);

			// Enable or disable the edit button, depends on the selected index
			m_Command_Edit.Enabled = selectedState && m_PredefinedAGComboBox.SelectedIndex == 0;
							
			// Enable or disable the delete button, depends on the selected index
			m_Command_Delete.Enabled =  selectedState && m_PredefinedAGComboBox.SelectedIndex == 0;

			// Enable or disable the appearance edit box
			m_AGAliasLabel.Enabled= selectedState && m_PredefinedAGComboBox.SelectedIndex == 0;

			// Reset the texts
			if (!m_AGAliasLabel.Enabled)
			{
				// Setting Text raises TextChanged, which runs OnAGAliasLabelChanged.
				m_AGAliasLabel.Text = "";
			}

			// Enable or disable the zoom in button, depends on whether
			// the maximum zoom level is reached
			m_Command_ZoomIn.Enabled = selectedState && m_ScrollableImageSelector.CanZoomIn();

			// Enable or disable the zoom out button, depends on whether
			// the minimum zoom level is reached
			m_Command_ZoomOut.Enabled = selectedState && m_ScrollableImageSelector.CanZoomOut();

			// Enable the add button for the custom gradients or when a predefined gradient is selected
			m_Command_New.Enabled = (selectedState && m_PredefinedAGComboBox.SelectedIndex != 0) || (m_PredefinedAGComboBox.SelectedIndex == 0);
		}
			
		private void OnChangeAdvancedGradient(object sender, EventArgs e)
		{
			// Get the selected panel
			NAdvancedGradientImageItem selectedPanel = (NAdvancedGradientImageItem)m_ImageSelector.SelectedPanel;

			if(selectedPanel != null)
			{
				m_AGAliasLabel.Enabled = true;
				m_AGAliasLabel.Text = selectedPanel.Alias;
			}
			else
			{
				m_AGAliasLabel.Enabled = false;
				m_AGAliasLabel.Text = "";
			}

			// Notifies listeners that the edited style has changed, after the alias box is
			// updated.
			OnStyleChanged(sender,e);

			UpdateCommandsState();
		}

		private void OnPrefefinedAGChange(object sender, EventArgs e)
		{
			// The old selection position is read before the reload, so the same slot can be
			// selected again in the newly loaded set.
			int index =  m_ImageSelector.SelectedPanelIndex;

			int selectedIndex = m_PredefinedAGComboBox.SelectedIndex;
					
			// Combo index 0 is the custom list; every other index maps to AdvancedGradientScheme
			// by subtracting one, so index 1 loads scheme 0. The scheme list in the constructor
			// must keep the enum's order.
			if (selectedIndex == 0)
			{
				m_ImageSelector.LoadGradientsInSelector(true, (AdvancedGradientScheme)0);
				m_Command_New.Properties.TooltipText = "New";
			}					
			else
			{
				m_ImageSelector.LoadGradientsInSelector(false, (AdvancedGradientScheme)(selectedIndex - 1));
				m_Command_New.Properties.TooltipText = "Add to Custom";
			}
					
			// the current scheme has fewer gradients than the previous one
			if (index >=m_ImageSelector.Panels.Count)
				index = m_ImageSelector.Panels.Count - 1;

			// select the last one, that's it
			if (index >= 0)
				m_ImageSelector.SelectedPanelIndex = index;

			UpdateCommandsState();

			m_ImageSelector.Invalidate(); 
			// Called after the reload so the alias box and the style change notification follow
			// the new selection.
			OnChangeAdvancedGradient(null,null);
		}
		#endregion

		#region	Event functions
		private void OnMaterialClicked(object sender, EventArgs e)
		{
			// The material editor is handled by the base class.
			EditMaterialStyle(sender,e);
		}
		private void OnSfaFillStyleClicked(object sender, EventArgs e)
		{
			EditTextureFillStyle(sender, e);
		}
		private void OnImagefiltersClicked(object sender, EventArgs e)
		{
			EditImageFilters(sender,e);
		}
		#endregion

		#region Toolbar initialization
		private void InitializeToolbar()
		{
			m_AGManagerToolbar = new NToolbar();
			m_AGManagerToolbar.Dock = DockStyle.Bottom;
			// Docking to the bottom overrides this location and the size set here. The height is
			// set again after the commands are added.
			m_AGManagerToolbar.Location = new System.Drawing.Point(1000, 1000);
			m_AGManagerToolbar.Name = "AGManagerToolbar";
			m_AGManagerToolbar.Size = new System.Drawing.Size(20, 20);
			m_AGManagerToolbar.AutoSize = false;
			m_AGManagerToolbar.HasGripper = false;

			m_AGManagerToolbar.CommandClick += new Nevron.UI.WinForm.Controls.CommandEventHandler(this.OnToolbarCommandClick);

			Assembly assembly = this.GetType().Assembly;
			
			// Create the image list
			NIconInfoList	iconsInfo = new NIconInfoList();

			// The order of the icons sets the ImageIndex values 0 to 4 that the commands use
			// below.
			iconsInfo.Add(new NIconInfo("Framework.New.ico", assembly));
			iconsInfo.Add(new NIconInfo("Framework.Edit.ico", assembly));
			iconsInfo.Add(new NIconInfo("Framework.Delete.ico", assembly));
			iconsInfo.Add(new NIconInfo("Framework.ZoomIn.ico", assembly));
			iconsInfo.Add(new NIconInfo("Framework.ZoomOut.ico", assembly));

			m_AGManagerToolbar.ImageList = iconsInfo.CreateImageList();

			// Create the commands
			m_Command_New = new NCommand();
			m_Command_New.Properties.ImageIndex = 0;
			m_Command_New.Properties.TooltipText = "New";

			m_Command_Edit  = new NCommand();
			m_Command_Edit.Properties.ImageIndex = 1;
			m_Command_Edit.Properties.TooltipText = "Edit";

			m_Command_Delete = new NCommand();
			m_Command_Delete.Properties.ImageIndex = 2;
			m_Command_Delete.Properties.TooltipText = "Delete";

			m_Command_ZoomIn = new NCommand();
			m_Command_ZoomIn.Properties.ImageIndex = 3;
			m_Command_ZoomIn.Properties.TooltipText = "Zoom in";

			m_Command_ZoomOut = new NCommand();
			m_Command_ZoomOut.Properties.ImageIndex = 4;
			m_Command_ZoomOut.Properties.TooltipText = "Zoom out";

			// Add the commands
			m_AGManagerToolbar.Commands.AddRange(
														new NCommand[]	
														{
															m_Command_New,
															m_Command_Delete,
															m_Command_Edit,
															m_Command_ZoomIn,
															m_Command_ZoomOut
														}
												);

			// Add the toolbar to the panel
			m_AGManagerToolbar.Parent = m_AGPreviewGroupBox;

			// Set the toolbar size
			m_AGManagerToolbar.Height = m_AGManagerToolbar.PrefferedSize.Height + 4;

			// Send the toolbar to the back
			m_AGManagerToolbar.SendToBack();
		}
		#endregion
		#region Toolbar Fields
		private NToolbar		m_AGManagerToolbar;

		private NCommand		m_Command_Edit;
		private NCommand		m_Command_Delete;
		private NCommand		m_Command_ZoomIn;
		private NCommand		m_Command_ZoomOut;
		private NCommand		m_Command_New;
		#endregion
		#region Controls
		private Nevron.UI.WinForm.Controls.NTextBox				m_AGAliasLabel;
		private Nevron.UI.WinForm.Controls.NGroupBox			m_AGPreviewGroupBox;
		private NImageViewer		m_ScrollableImageSelector;
		private Nevron.UI.WinForm.Controls.NComboBox				m_PredefinedAGComboBox;
		private System.Windows.Forms.Label		m_AGPredefinedLabel;
		private System.Windows.Forms.Label label1;
		private Nevron.UI.WinForm.Controls.NButton m_ShowMoreButton;
		private Nevron.UI.WinForm.Controls.NButton	m_MaterialButton;
		private Nevron.UI.WinForm.Controls.NButton	m_ImageFiltersButton;
		#endregion
		#region Fields
		NAdvancedGradientSelector		m_ImageSelector;
		#endregion
		// Clean up any resources being used.
		private System.ComponentModel.Container components = null;
	}
}
