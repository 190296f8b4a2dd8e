/*
 * Provides the image page of a fill style editor, a fill style editor that switches between five
 * fill kinds, and static entry points for editing background styles. The image page keeps a
 * gallery of image panels in an NFileImageSelector, shows them in an NImageViewer, and builds its
 * toolbar only when it loads. Its Style getter builds a new NImageFillStyle from the selected file
 * or bitmap and the transparency bar. Its setter pushes a style back into those controls. Most
 * control changes end in OnStyleChanged.
 */
namespace Nevron.Editors
{
	#region NImageFillStyleEditorUC
	public class NImageFillStyleEditorUC : NTextureFillStyleEditorUC
	{
		#region Constructors
		public NImageFillStyleEditorUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// The selector exists from construction, but it is bound to the viewer and its change
			// event is hooked only in the Load handler.
			m_ImageSelector	= new NFileImageSelector();
		}
		#endregion

		#region Overriden Methods
		/// <summary>
		/// Stores the gallery through the selector before the base class saves its own settings.
		/// </summary>
		public override void  SaveRegistryInformation()
		{
			m_ImageSelector.StoreGallery();
			
			base.SaveRegistryInformation();
		}
		#endregion

		#region Properties	
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public override Nevron.Dom.INAttribute Style
		{
			get
			{
				Nevron.GraphicsCore.NImageFillStyle oFillStyle;
				// A file name takes precedence over a bitmap. With neither, a default
				// NImageFillStyle is built, and every read makes a new style object.
				if(m_ImageSelector.SelectedFileName.Length > 0)
				{
					oFillStyle = new Nevron.GraphicsCore.NImageFillStyle(m_ImageSelector.SelectedFileName);
				}
				else if(m_ImageSelector.SelectedBitmap != null)
				{
					oFillStyle = new Nevron.GraphicsCore.NImageFillStyle(m_ImageSelector.SelectedBitmap);
				}
				else
				{
					oFillStyle = new Nevron.GraphicsCore.NImageFillStyle();
				}
				// The scroll bar value is passed as a percentage, so a value of 30 gives 30
				// percent transparency.
				oFillStyle.SetTransparencyPercent(TransparencyScrollBar.Value);

				base.ComposeFillStyle(oFillStyle);

				return oFillStyle;
			}
			set
			{
				// Throws InvalidCastException for any value that is not an NImageFillStyle.
				Nevron.GraphicsCore.NImageFillStyle oFillStyle = (Nevron.GraphicsCore.NImageFillStyle)value;

				// Same precedence as the getter: a non-empty FileName first, otherwise a non-null
				// Bitmap. With neither, the selector keeps its current selection.
				if(oFillStyle.FileName != null && oFillStyle.FileName.Length > 0)
				{
					m_ImageSelector.SelectedFileName = oFillStyle.FileName;
				}
				else if(oFillStyle.Bitmap != null)
				{
					m_ImageSelector.SelectedBitmap = oFillStyle.Bitmap;
				}

				base.DecomposeFillStyle(oFillStyle);

				// Maps Alpha back to a percentage. Alpha 255 gives 0 and Alpha 0 gives 100. Alpha
				// 128 gives (127 * 100) / 255 = 49.8, truncated to 49.
				TransparencyScrollBar.Value = (int)(((255 - oFillStyle.Alpha) * 100.0f) / 255);
			}
		}
		#endregion

		#region Component Designer generated code
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if(disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.StoreInGalleryCheckBox = new Nevron.UI.WinForm.Controls.NCheckBox();
			this.AliasTextBox = new Nevron.UI.WinForm.Controls.NTextBox();
			this.SelectImageButton = new Nevron.UI.WinForm.Controls.NButton();
			this.ImageFileNameTextBox = new Nevron.UI.WinForm.Controls.NTextBox();
			this.ImagePreviewGroup = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.ScrollableImageSelector = new NImageViewer();
			this.label1 = new System.Windows.Forms.Label();
			this.TransparencyScrollBar = new Nevron.UI.WinForm.Controls.NHScrollBar();
			this.TransparencyLabel = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.TextureFillStyleButton = new Nevron.UI.WinForm.Controls.NButton();
			this.MaterialButton = new Nevron.UI.WinForm.Controls.NButton();
			this.ImageFiltersButton = new Nevron.UI.WinForm.Controls.NButton();
			this.ImagePreviewGroup.SuspendLayout();
			this.SuspendLayout();
			// 
			// StoreInGalleryCheckBox
			// 
			this.StoreInGalleryCheckBox.Location = new System.Drawing.Point(88, 320);
			this.StoreInGalleryCheckBox.Name = "StoreInGalleryCheckBox";
			this.StoreInGalleryCheckBox.Size = new System.Drawing.Size(104, 18);
			this.StoreInGalleryCheckBox.TabIndex = 9;
			this.StoreInGalleryCheckBox.Text = "Store in gallery";
			this.StoreInGalleryCheckBox.CheckedChanged += new System.EventHandler(this.StoreInGalleryCheckBox_CheckedChanged);
			// 
			// AliasTextBox
			// 
			this.AliasTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.AliasTextBox.ErrorMessage = null;
			this.AliasTextBox.Location = new System.Drawing.Point(88, 296);
			this.AliasTextBox.Name = "AliasTextBox";
			this.AliasTextBox.Size = new System.Drawing.Size(192, 20);
			this.AliasTextBox.TabIndex = 8;
			this.AliasTextBox.Text = "";
			// 
			// SelectImageButton
			// 
			this.SelectImageButton.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.SelectImageButton.Location = new System.Drawing.Point(240, 272);
			this.SelectImageButton.Name = "SelectImageButton";
			this.SelectImageButton.Size = new System.Drawing.Size(40, 20);
			this.SelectImageButton.TabIndex = 6;
			this.SelectImageButton.Text = "&...";
			this.SelectImageButton.Click += new System.EventHandler(this.SelectImageButton_Click);
			// 
			// ImageFileNameTextBox
			// 
			this.ImageFileNameTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.ImageFileNameTextBox.Enabled = false;
			this.ImageFileNameTextBox.ErrorMessage = null;
			this.ImageFileNameTextBox.Location = new System.Drawing.Point(88, 272);
			this.ImageFileNameTextBox.Name = "ImageFileNameTextBox";
			this.ImageFileNameTextBox.ReadOnly = true;
			this.ImageFileNameTextBox.Size = new System.Drawing.Size(144, 20);
			this.ImageFileNameTextBox.TabIndex = 5;
			this.ImageFileNameTextBox.Text = "";
			// 
			// ImagePreviewGroup
			// 
			this.ImagePreviewGroup.Controls.Add(this.ScrollableImageSelector);
			this.ImagePreviewGroup.Dock = System.Windows.Forms.DockStyle.Top;
			this.ImagePreviewGroup.ImageIndex = 0;
			this.ImagePreviewGroup.Location = new System.Drawing.Point(0, 0);
			this.ImagePreviewGroup.Name = "ImagePreviewGroup";
			this.ImagePreviewGroup.Size = new System.Drawing.Size(280, 240);
			this.ImagePreviewGroup.TabIndex = 0;
			this.ImagePreviewGroup.TabStop = false;
			this.ImagePreviewGroup.Text = "Gallery";
			// 
			// ScrollableImageSelector
			// 
			this.ScrollableImageSelector.AutoScroll = true;
			this.ScrollableImageSelector.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ScrollableImageSelector.ImageSelector = null;
			this.ScrollableImageSelector.Location = new System.Drawing.Point(3, 16);
			this.ScrollableImageSelector.Name = "nScollableImageSelector1";
			this.ScrollableImageSelector.Size = new System.Drawing.Size(274, 221);
			this.ScrollableImageSelector.TabIndex = 0;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 248);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(80, 16);
			this.label1.TabIndex = 1;
			this.label1.Text = "Transparency:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// TransparencyScrollBar
			// 
			this.TransparencyScrollBar.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.TransparencyScrollBar.Location = new System.Drawing.Point(88, 248);
			this.TransparencyScrollBar.Name = "TransparencyScrollBar";
			this.TransparencyScrollBar.Size = new System.Drawing.Size(144, 16);
			this.TransparencyScrollBar.TabIndex = 2;
			this.TransparencyScrollBar.ValueChanged += new Nevron.UI.WinForm.Controls.ScrollBarEventHandler(this.TransparencyScrollBar_ValueChanged);
			// 
			// TransparencyLabel
			// 
			this.TransparencyLabel.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.TransparencyLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.TransparencyLabel.Location = new System.Drawing.Point(240, 248);
			this.TransparencyLabel.Name = "TransparencyLabel";
			this.TransparencyLabel.Size = new System.Drawing.Size(40, 16);
			this.TransparencyLabel.TabIndex = 3;
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 272);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(80, 22);
			this.label2.TabIndex = 4;
			this.label2.Text = "File name:";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(8, 296);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(80, 22);
			this.label4.TabIndex = 7;
			this.label4.Text = "Alias:";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// TextureFillStyleButton
			// 
			this.TextureFillStyleButton.Location = new System.Drawing.Point(184, 344);
			this.TextureFillStyleButton.Name = "TextureFillStyleButton";
			this.TextureFillStyleButton.Size = new System.Drawing.Size(96, 23);
			this.TextureFillStyleButton.TabIndex = 12;
			this.TextureFillStyleButton.Text = "Texture fill style...";
			this.TextureFillStyleButton.Click += new System.EventHandler(this.TextureFillStyleButton_Click);
			// 
			// MaterialButton
			// 
			this.MaterialButton.Location = new System.Drawing.Point(0, 344);
			this.MaterialButton.Name = "MaterialButton";
			this.MaterialButton.Size = new System.Drawing.Size(80, 23);
			this.MaterialButton.TabIndex = 10;
			this.MaterialButton.Text = "Material...";
			this.MaterialButton.Click += new System.EventHandler(this.MaterialButton_Click);
			// 
			// ImageFiltersButton
			// 
			this.ImageFiltersButton.Location = new System.Drawing.Point(88, 344);
			this.ImageFiltersButton.Name = "ImageFiltersButton";
			this.ImageFiltersButton.Size = new System.Drawing.Size(88, 23);
			this.ImageFiltersButton.TabIndex = 11;
			this.ImageFiltersButton.Text = "Image filters...";
			this.ImageFiltersButton.Click += new System.EventHandler(this.ImageFiltersButton_Click);
			// 
			// NImageFillStyleEditorUC
			// 
			this.Controls.Add(this.ImageFiltersButton);
			this.Controls.Add(this.TextureFillStyleButton);
			this.Controls.Add(this.MaterialButton);
			this.Controls.Add(this.TransparencyLabel);
			this.Controls.Add(this.TransparencyScrollBar);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.StoreInGalleryCheckBox);
			this.Controls.Add(this.AliasTextBox);
			this.Controls.Add(this.SelectImageButton);
			this.Controls.Add(this.ImageFileNameTextBox);
			this.Controls.Add(this.ImagePreviewGroup);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label4);
			this.Name = "NImageFillStyleEditorUC";
			this.Size = new System.Drawing.Size(280, 367);
			this.Load += new System.EventHandler(this.NImageFillStyleEditorUC_Load);
			this.ImagePreviewGroup.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion

		#region Implementation
		private void InitImageToolbar()
		{
			// This is built in code and called from the Load handler, so these commands exist only
			// after the control has loaded.
			ImageManagerToolBar = new Nevron.UI.WinForm.Controls.NToolbar();
			ImageManagerToolBar.Dock = System.Windows.Forms.DockStyle.Bottom;
			ImageManagerToolBar.Location = new System.Drawing.Point(1000, 1000);
			ImageManagerToolBar.Name = "ImageManagerToolBar";
			ImageManagerToolBar.Size = new System.Drawing.Size(20, 20);
			ImageManagerToolBar.AutoSize = false;
			ImageManagerToolBar.HasGripper = false;
			ImageManagerToolBar.CommandClick += new Nevron.UI.WinForm.Controls.CommandEventHandler(ImageManagerToolBar_CommandClick);

			ZoomInTool = new Nevron.UI.WinForm.Controls.NCommand();
			ZoomOutTool = new Nevron.UI.WinForm.Controls.NCommand();
			DeleteTool = new Nevron.UI.WinForm.Controls.NCommand();
			AddTool = new Nevron.UI.WinForm.Controls.NCommand();

			// Image indices refer to the list built in the Load handler: 0 New, 1 Delete, 2 and 3
			// ZoomIn, 4 ZoomOut.
			ZoomInTool.Properties.ImageIndex = 2;
			ZoomInTool.Properties.TooltipText = "Zoom in";

			ZoomOutTool.Enabled = false;
			ZoomOutTool.Properties.ImageIndex = 4;
			ZoomOutTool.Properties.TooltipText = "Zoom out";

			DeleteTool.Enabled = false;
			DeleteTool.Properties.ImageIndex = 1;
			DeleteTool.Properties.TooltipText = "Delete";

			AddTool.Properties.ImageIndex = 0;
			AddTool.Properties.TooltipText = "Add";

			ImageManagerToolBar.Commands.AddRange(new Nevron.UI.WinForm.Controls.NCommand[] { AddTool, DeleteTool, ZoomInTool, ZoomOutTool });

			// SendToBack puts the toolbar last in z-order, so WinForms docks it at the bottom
			// first and the Fill-docked viewer takes the remaining space.
			ImageManagerToolBar.Parent = ImagePreviewGroup;
			ImageManagerToolBar.Height = ImageManagerToolBar.PrefferedSize.Height + 4;
			ImageManagerToolBar.SendToBack();
		}
		#endregion

		#region Event Handlers
		private void NImageFillStyleEditorUC_Load(object sender, System.EventArgs e)
		{			
			// Must run before the selection handler below, because EnableControls sets the
			// commands created here.
			InitImageToolbar();

			System.Reflection.Assembly thisAssembly	= this.GetType().Assembly;
			Nevron.Utility.NIconInfoList oList = new Nevron.Utility.NIconInfoList();
			// Icons come from resources of this control's assembly, and their order fixes the
			// image indices used in InitImageToolbar.
			oList.Add(new Nevron.Utility.NIconInfo("Framework.New.ico", thisAssembly));
			oList.Add(new Nevron.Utility.NIconInfo("Framework.Delete.ico", thisAssembly));
			oList.Add(new Nevron.Utility.NIconInfo("Framework.ZoomIn.ico", thisAssembly));
			oList.Add(new Nevron.Utility.NIconInfo("Framework.ZoomIn.ico", thisAssembly));
			oList.Add(new Nevron.Utility.NIconInfo("Framework.ZoomOut.ico", thisAssembly));
			ImageManagerToolBar.ImageList = oList.CreateImageList();

			m_ImageSelector.SelectedItemChanged += new System.EventHandler(m_ImageSelector_SelectedItemChanged);
			
			// Binds the viewer to the selector; the designer leaves ImageSelector null.
			ScrollableImageSelector.ImageSelector	= m_ImageSelector;
			
			m_ImageSelector.RearrangePanels();
			// Called directly with null arguments to set the fields and enable state from whatever
			// is selected at load time.
			m_ImageSelector_SelectedItemChanged(null, null);
							
			TransparencyScrollBar.Maximum = 110;
			// Called directly so the label shows the starting value before the bar is moved.
			TransparencyScrollBar_ValueChanged(null, null);
			
			OnStyleChanged(sender, e);
		}
		private void m_ImageSelector_SelectedItemChanged(object sender, System.EventArgs e)
		{
			// The as cast yields null for a panel that is not an NFileImagePanel, so such a panel
			// is handled like no selection.
			NFileImagePanel oItem = m_ImageSelector.SelectedPanel as NFileImagePanel;
			// With nothing selected, the fields are cleared and disabled. With a selection, they
			// are enabled first and then filled from the panel.
			if(oItem == null)
			{
				ImageFileNameTextBox.Text					= "";
				AliasTextBox.Text							= "";
				StoreInGalleryCheckBox.Checked				= false;
				
				EnableControls(false);
			}
			else
			{
				EnableControls(true);				
				
				ImageFileNameTextBox.Text			= oItem.FileName;
				AliasTextBox.Text					= oItem.Alias;
				StoreInGalleryCheckBox.Checked		= oItem.StoreInGallery;
			}

			OnStyleChanged(sender, e);
		}
		private void ImageManagerToolBar_CommandClick(object sender, Nevron.UI.WinForm.Controls.CommandEventArgs e)
		{
			if(e.Command == AddTool)
			{
				System.Windows.Forms.OpenFileDialog	dlg = new System.Windows.Forms.OpenFileDialog();
				dlg.Filter = "Image Files |*.bmp; *.jpg; *.png; *.gif; *.wmf; *.tif|Bitmap Files (*.bmp)|*.bmp|JPEG Files (*.jpg)|*.jpg|Tiff Files (*.tif)|*.tif|Targa Files (*.tga)|*.tga|Windows Metafiles (*.wmf)|*.wmf|Gif Files (.gif)|*.gif|PNG Files (.png)|*.png|All Files (*.*)|*.*";
				if(dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
				{
					// After adding a panel for the chosen file, the handler is called directly so
					// the fields match the current selection.
					m_ImageSelector.AddPanel(new NFileImagePanel(m_ImageSelector, 4, dlg.FileName, "", true));

					m_ImageSelector_SelectedItemChanged(null, null);
				}
			}
			else if(e.Command == DeleteTool)
			{
				int nSelectedIndex = m_ImageSelector.SelectedPanelIndex;

				// SelectedPanelIndex is -1 when no panel is selected, and in that case delete does
				// nothing.
				if(nSelectedIndex != -1)
				{
					m_ImageSelector.DeletePanel(nSelectedIndex);
				}
			}
			else if(e.Command == ZoomInTool)
			{
				ScrollableImageSelector.ZoomIn();

				// After each step, both zoom commands are re-enabled from the viewer's own checks,
				// so zooming stops at its limits.
				ZoomInTool.Enabled  = ScrollableImageSelector.CanZoomIn();
				ZoomOutTool.Enabled = ScrollableImageSelector.CanZoomOut();
			}
			else if(e.Command == ZoomOutTool)
			{
				ScrollableImageSelector.ZoomOut();

				ZoomInTool.Enabled  = ScrollableImageSelector.CanZoomIn();
				ZoomOutTool.Enabled = ScrollableImageSelector.CanZoomOut();
			}
		}
		/// <summary>
		/// Replaces the file of the selected panel. It does nothing when no panel is selected. The
		/// cast throws if the selected panel is not an NFileImagePanel.
		/// </summary>
		private void SelectImageButton_Click(object sender, System.EventArgs e)
		{
			NFileImagePanel oItem = (NFileImagePanel)m_ImageSelector.SelectedPanel;
			if(oItem == null)
			{
				return;
			}			

			System.Windows.Forms.OpenFileDialog	dlg = new System.Windows.Forms.OpenFileDialog();
			dlg.Filter = "Image Files |*.bmp; *.jpg; *.png; *.gif; *.wmf; *.tif|Bitmap Files (*.bmp)|*.bmp|JPEG Files (*.jpg)|*.jpg|Tiff Files (*.tif)|*.tif|Targa Files (*.tga)|*.tga|Windows Metafiles (*.wmf)|*.wmf|Gif Files (.gif)|*.gif|PNG Files (.png)|*.png|All Files (*.*)|*.*";
			dlg.FileName = oItem.FileName;
			if(dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
			{
				oItem.FileName	= dlg.FileName;
				// Repaints the selector so the panel shows its new file, then refreshes the
				// fields.
				m_ImageSelector.Invalidate();
				m_ImageSelector_SelectedItemChanged(null, null);
			}
		}
		/// <summary>
		/// Toggles the fields tied to a selected panel together with the delete and zoom commands.
		/// AddTool is never touched, so adding stays possible with an empty gallery.
		/// </summary>
		private void EnableControls(bool bEnable)
		{			
			ImageFileNameTextBox.Enabled	= bEnable;
			AliasTextBox.Enabled			= bEnable;
			StoreInGalleryCheckBox.Enabled	= bEnable;
			
			DeleteTool.Enabled				= bEnable;
			ZoomInTool.Enabled				= bEnable;
			ZoomOutTool.Enabled				= bEnable;
		}				
		/// <summary>
		/// Setting Checked in the selection handler also raises this event, which writes back the
		/// value just read. With no selected panel, the null check skips it.
		/// </summary>
		private void StoreInGalleryCheckBox_CheckedChanged(object sender, System.EventArgs e)
		{
			NFileImagePanel oItem = (NFileImagePanel)m_ImageSelector.SelectedPanel;
			if(oItem != null)
			{
				oItem.StoreInGallery = StoreInGalleryCheckBox.Checked;
			}
		}
		/// <summary>
		/// Called with null arguments from Load. A value of 25 shows as "25%".
		/// </summary>
		private void TransparencyScrollBar_ValueChanged(object sender, Nevron.UI.WinForm.Controls.ScrollBarEventArgs e)
		{		
			int nValue = TransparencyScrollBar.Value;
			TransparencyLabel.Text = nValue.ToString() + "%";

			OnStyleChanged(sender, e);
		}
		/// <summary>
		/// These three button handlers only forward to edit methods inherited from the base editor.
		/// </summary>
		private void MaterialButton_Click(object sender, System.EventArgs e)
		{
			EditMaterialStyle(sender, e);
		}
		private void TextureFillStyleButton_Click(object sender, System.EventArgs e)
		{
			EditTextureFillStyle(sender, e);
		}
		private void ImageFiltersButton_Click(object sender, System.EventArgs e)
		{
			EditImageFilters(sender, e);
		}
		#endregion

		#region Fields
		private Nevron.UI.WinForm.Controls.NCommand ZoomInTool;
		private Nevron.UI.WinForm.Controls.NCommand ZoomOutTool;
		private Nevron.UI.WinForm.Controls.NCommand DeleteTool;
		private Nevron.UI.WinForm.Controls.NCheckBox StoreInGalleryCheckBox;
		private Nevron.UI.WinForm.Controls.NTextBox AliasTextBox;
		private Nevron.UI.WinForm.Controls.NButton SelectImageButton;
		private Nevron.UI.WinForm.Controls.NTextBox ImageFileNameTextBox;
		private Nevron.UI.WinForm.Controls.NGroupBox ImagePreviewGroup;
		private NImageViewer ScrollableImageSelector;
		private Nevron.UI.WinForm.Controls.NToolbar ImageManagerToolBar;
		private NFileImageSelector m_ImageSelector;
		private Nevron.UI.WinForm.Controls.NCommand AddTool;
		private System.Windows.Forms.Label label1;
		private Nevron.UI.WinForm.Controls.NHScrollBar TransparencyScrollBar;
		private System.Windows.Forms.Label TransparencyLabel;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label4;
		private Nevron.UI.WinForm.Controls.NButton TextureFillStyleButton;
		private Nevron.UI.WinForm.Controls.NButton MaterialButton;
		private Nevron.UI.WinForm.Controls.NButton ImageFiltersButton;
		private System.ComponentModel.Container components;
		#endregion
	}
	#endregion

	#region NFillStyleEditorUC
	/// <summary>
	/// Lets the user pick one of five fill kinds, each edited by its own control.
	/// </summary>
	public class NFillStyleEditorUC : NTypeSelectorStyleEditorUC
	{
		#region Constructors
		public NFillStyleEditorUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
				
			// Each entry pairs a name, a default style instance and the editor control for that
			// kind.
			TypeSelectorInfos.Add(new NTypeSelectorInfo("Color", new Nevron.GraphicsCore.NColorFillStyle(), new NColorFillStyleEditorUC()));
			TypeSelectorInfos.Add(new NTypeSelectorInfo("Gradient", new Nevron.GraphicsCore.NGradientFillStyle(), new NGradientFillStyleEditorUC()));
			TypeSelectorInfos.Add(new NTypeSelectorInfo("Image", new Nevron.GraphicsCore.NImageFillStyle(), new NImageFillStyleEditorUC()));
			TypeSelectorInfos.Add(new NTypeSelectorInfo("Hatch", new Nevron.GraphicsCore.NHatchFillStyle(), new NHatchFillStyleEditorUC()));
			TypeSelectorInfos.Add(new NTypeSelectorInfo("Advanced Gradient", new Nevron.GraphicsCore.NAdvancedGradientFillStyle(), new NAdvancedGradientFillStyleUC()));
			
			StyleLabel.Text = "Fill Style:";
			InitControls();
		}
		#endregion

		#region Component Designer generated code
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if(disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			// 
			// NFillStyleEditorUC
			// 
			this.Name = "NFillStyleEditorUC";
			this.Size = new System.Drawing.Size(280, 320);
		}
		#endregion

		#region Overriden Methods
		protected override Nevron.Dom.INAttribute CreateDefaultStyle()
		{
			return new Nevron.GraphicsCore.NColorFillStyle();
		}
		#endregion

		#region Fields
		private System.ComponentModel.Container components;
		#endregion
	}
	#endregion

	#region NBackgroundStyleTypeEditor
	public class NBackgroundStyleTypeEditor : NAppearanceStyleTypeEditor
	{
		#region Constructors
		public NBackgroundStyleTypeEditor() : base(typeof(Nevron.GraphicsCore.NBackgroundStyle))
		{}
		#endregion

		#region Public Static API
		/// <summary>
		/// Returns the underlying editor's result and casts the edited object back; the out value
		/// is null if the editor produced null.
		/// </summary>
		public static bool Edit(Nevron.GraphicsCore.NBackgroundStyle backgroundStyle, out Nevron.GraphicsCore.NBackgroundStyle backgroundStyleResult)
		{
			object resultValue = null;
			bool bResult = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(Nevron.GraphicsCore.NBackgroundStyle), false, backgroundStyle, out resultValue);

			backgroundStyleResult = (Nevron.GraphicsCore.NBackgroundStyle)resultValue;

			return bResult;
		}
		/// <summary>
		/// Like the overload above, but forwards automaticStyle instead of the fixed false to a
		/// different NAttributeTypeEditor.Edit overload.
		/// </summary>
		public static bool Edit(Nevron.GraphicsCore.NBackgroundStyle backgroundStyle, bool automaticStyle, out Nevron.GraphicsCore.NBackgroundStyle backgroundStyleResult)
		{
			object resultValue = null;
			bool bResult = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(Nevron.GraphicsCore.NBackgroundStyle), backgroundStyle, automaticStyle, out resultValue);

			backgroundStyleResult = (Nevron.GraphicsCore.NBackgroundStyle)resultValue;

			return bResult;
		}
		#endregion
	}
	#endregion
}
