/*
 * Runs a fixed-size dialog for editing an advanced gradient fill: a list of points, each with
 * color, shape, angle, X, Y and intensity, plus a background color, an alias and a
 * store-in-gallery flag. The embedded nAGEditorUC holds the gradient and the active point index,
 * and the form copies the active point into its controls and writes control edits back through
 * SyncPointData. The m_bUpdating flag stops control change events fired during that copying from
 * writing half-loaded values back. Callers set AdvancedGradientDescription before the form loads
 * and read Alias and StoreInGallery after it closes.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Windows.Forms;
using Nevron.Utility;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
namespace Nevron.Editors
{
	#region Class NAdvancedGradientEditor
	
	internal class NAdvancedGradientEditor : NForm
	{
		#region Constructors and Destructor

		internal NAdvancedGradientEditor( )
		{
			//init NComponent
			this.InitializeComponent( );
			
			//init fields
			this.m_bUpdating = false;
			
			// Sizable, MaximizeBox, MinimizeBox and ShowCaptionImage are set after
			// InitializeComponent, so they override any designer values.
			this.Sizable         = false;
			this.MaximizeBox     = false;
			this.MinimizeBox     = false;
			this.ShowCaptionImage = false;
		}										
		protected override void Dispose( bool disposing )
		{
			//dispose components
			if( disposing && this.components != null )
				this.components.Dispose();
			base.Dispose( disposing );
		}
		protected override void OnLoad( EventArgs e )
		{
			// base.OnLoad raises Load, so NAdvancedGradientEditor_Load applies the palette before
			// the steps below run. The code below reads
			// nAGEditorUC.AdvancedGradientDescription.Points, so a description must already have
			// been assigned.
			base.OnLoad( e );

			//add the combobox items 
			foreach( AGPointShape shape in Enum.GetValues(typeof(AGPointShape)) )
				this.PointStyleComboBox.Items.Add( shape ); 
			
			//reset the active point
			this.nAGEditorUC.ActivePointIndex = this.nAGEditorUC.AdvancedGradientDescription.Points.Count - 1;
				
			//fix the CurrentPointNumericUpDown
			this.CurrentPointNumericUpDown.Maximum = this.nAGEditorUC.AdvancedGradientDescription.Points.Count - 1;
			this.CurrentPointNumericUpDown.Minimum = 0;
			// With no points the active index is -1, so it is clamped to 0 here, and the controls
			// are then disabled below. Example: 4 points gives active index 3 and a counter range
			// of 0 to 3.
			this.CurrentPointNumericUpDown.Value = Math.Max( 0, this.nAGEditorUC.ActivePointIndex );
			
			//update the UI
			this.SyncPointData( false );
			
			//fix the CurrentPointNumericUpDown and DeleteButton
			if( this.nAGEditorUC.ActivePointIndex == -1 ) 
			{
				this.DeleteButton.Enabled = false;
				this.CurrentPointNumericUpDown.Enabled = false;
			}
			
			//update the background color 
			this.nBackgroundColorButton.Color = this.nAGEditorUC.AdvancedGradientDescription.BackgroundColor;
			
			//update the preview
			this.nAGEditorUC.UpdatePreview();
			
			this.StoreInGalleryCheckBox.Checked = this.m_bStoreInGallery;
			
			this.AliasTextBox.Text = this.m_sAlias;
		}

		#endregion
		
		#region Public Properties

		public string Alias
		{
			get
			{
				return this.m_sAlias;
			}
			set
			{
				this.m_sAlias = value;
			}
		}
		public bool StoreInGallery
		{
			get
			{
				return this.m_bStoreInGallery;
			}
			set
			{
				this.m_bStoreInGallery = value;
			}
		}
		/// <summary>
		/// The setter passes the same reference on to nAGEditorUC, which every handler then edits
		/// through.
		/// </summary>
		public NAdvancedGradientFillStyle AdvancedGradientDescription
		{
			get
			{
				return this.m_AdvancedGradientDescription;
			}
			set
			{
				this.m_AdvancedGradientDescription = value;
				this.nAGEditorUC.AdvancedGradientDescription = this.m_AdvancedGradientDescription;
			}
		}

		#endregion
		
		#region Private Utilities

		/// <summary>
		/// Called by the per-point control handlers. It writes the controls into the active point,
		/// then redraws only when no load from the point is in progress.
		/// </summary>
		private void UpdatePreview()
		{
			// update point data
			this.SyncPointData(true);
			
			//update ui
			if (!m_bUpdating)
				this.nAGEditorUC.UpdatePreview();
		}
		/// <summary>
		/// Copies in one direction: bToPoint true writes the controls into the active point, and
		/// false loads the point into the controls. Returns at once if a copy is already running,
		/// because setting a control's value fires its change handler, which comes back here
		/// through UpdatePreview.
		/// </summary>
		private void SyncPointData( bool bToPoint )
		{
			if (m_bUpdating)
				return;

			//get the active point
			NAdvancedGradientPoint point = this.nAGEditorUC.ActivePoint;
			
			//eventually disable the button
			bool bEnable = ( point != null );
			
			this.nPointColorButton.Enabled = bEnable;
			this.PointStyleComboBox.Enabled       = bEnable;
			this.PointAngleNumericUpDown.Enabled    = bEnable;
			this.PointXNumericUpDown.Enabled    = bEnable;
			this.PointYNumericUpDown.Enabled    = bEnable;
			this.IntensityNumericUpDown.Enabled = bEnable;
			
			// With no active point the editing controls stay disabled and nothing is copied.
			if( !bEnable )
				return;
			
			// Set before any control is touched so that nested handler calls return early. It is
			// cleared at the end so later user edits get through.
			this.m_bUpdating = true;
			
			if( bToPoint ) // to struct
			{							
				point.Color = this.nPointColorButton.Color;
				// The combo index is cast straight to AGPointShape, so this depends on OnLoad
				// adding the enum values in the same order as their numeric values. The (int)
				// casts below drop any fractional part of the decimal values.
				point.Shape      = (AGPointShape)this.PointStyleComboBox.SelectedIndex;
				point.Angle       = (float)this.PointAngleNumericUpDown.Value; 
				point.X         = (int)this.PointXNumericUpDown.Value; 
				point.Y         = (int)this.PointYNumericUpDown.Value; 
				point.Intensity = (int)this.IntensityNumericUpDown.Value; 
			} 
			else  // from struct
			{				
				this.nPointColorButton.Color = point.Color;
				this.PointStyleComboBox.SelectedIndex          = (int)point.Shape;
				this.PointAngleNumericUpDown.Value       = (decimal)(float)point.Angle; 
				this.PointXNumericUpDown.Value       = (decimal)(float)point.X; 
				this.PointYNumericUpDown.Value       = (decimal)(float)point.Y; 
				this.IntensityNumericUpDown.Value = (decimal)(float)point.Intensity;
			}
			
			this.m_bUpdating = false;
		}

		#endregion
		
		#region Event Handlers
		
		/// <summary>
		/// Deletes the point at the counter's index, then points the counter at the index the UC
		/// selects after the delete. Example: 3 points, delete index 2, leaves 2 points and a
		/// maximum of 1.
		/// </summary>
		private void DeleteButton_Click(object sender, System.EventArgs e)
		{
			//delete the active point
			int index = (int)this.CurrentPointNumericUpDown.Value;
			this.nAGEditorUC.DeletePoint( index );

			//fix the DeleteButton button and the NumericUpDown
			if(this.nAGEditorUC.AdvancedGradientDescription.Points.Count != 0) 
			{
				// fix the CurrentPointNumericUpDown
				this.CurrentPointNumericUpDown.Value = this.nAGEditorUC.ActivePointIndex;
				this.CurrentPointNumericUpDown.Maximum = this.nAGEditorUC.AdvancedGradientDescription.Points.Count - 1;
			}
			else
			{
				// With the list empty the counter is reset to 0 and, below, it and the Delete
				// button are disabled until Add is used.
				this.CurrentPointNumericUpDown.Value = 0;
				this.CurrentPointNumericUpDown.Maximum = 0;
			}
			
			// update the UI
			this.SyncPointData( false );

			if( this.nAGEditorUC.AdvancedGradientDescription.Points.Count == 0 ) 
			{
				this.DeleteButton.Enabled = false;
				this.CurrentPointNumericUpDown.Enabled = false;
			}
			
			//fix the CurrentPointNumericUpDown
			this.CurrentPointNumericUpDown.Minimum = 0;
		}
		/// <summary>
		/// Raises the counter's Maximum before setting Value, so the new point's index is inside
		/// the range. Example: 2 points become 3, the maximum becomes 2 and the counter shows the
		/// UC's active index.
		/// </summary>
		private void AddButton_Click(object sender, System.EventArgs e)
		{
			//add a new gradient point	
			this.nAGEditorUC.AddPoint();
			
			//fix the PointNumericUpDown
			this.CurrentPointNumericUpDown.Maximum = this.nAGEditorUC.AdvancedGradientDescription.Points.Count - 1;
			this.CurrentPointNumericUpDown.Minimum = 0;
			this.CurrentPointNumericUpDown.Value = this.nAGEditorUC.ActivePointIndex;
			
			//fix the DeleteButton button and the PointNumericUpDown
			this.DeleteButton.Enabled = true;
			this.CurrentPointNumericUpDown.Enabled = true;
			
			// update the UI
			this.SyncPointData( false );
		}
		
		private void PointStyleComboBox_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			this.UpdatePreview();
		}						
		private void nBackgroundColorButton_ColorChanged(object sender, System.EventArgs e)
		{
			// The background is not a per-point value, so it goes straight into the description
			// rather than through SyncPointData.
			this.nAGEditorUC.AdvancedGradientDescription.BackgroundColor = this.nBackgroundColorButton.Color;
			this.nAGEditorUC.UpdatePreview();
		}						
		private void nPointColorButton_ColorChanged(object sender, System.EventArgs e)
		{
			this.UpdatePreview();
		}						
		private void PointAngleNumericUpDown_ValueChanged(object sender, System.EventArgs e)
		{
			this.UpdatePreview();
		}						
		private void PointXNumericUpDown_ValueChanged(object sender, System.EventArgs e)
		{
			this.UpdatePreview();
		}						
		private void PointYNumericUpDown_ValueChanged(object sender, System.EventArgs e)
		{
			this.UpdatePreview();
		}
		/// <summary>
		/// Alias and the gallery flag are stored in fields only here, so callers read the values
		/// the dialog had when OK was pressed.
		/// </summary>
		private void ButtonOK_Click(object sender, System.EventArgs e)
		{
			this.m_bStoreInGallery = this.StoreInGalleryCheckBox.Checked;
			this.m_sAlias = this.AliasTextBox.Text;
			
			//return
			this.DialogResult = DialogResult.OK;
			//close the dilog
			this.Close();
		}

		private void ButtonCancel_Click(object sender, System.EventArgs e)
		{
			//return
			this.DialogResult = DialogResult.Cancel;
			//close the dilog
			this.Close();
		}
		private void IntensityNumericUpDown_ValueChanged(object sender, System.EventArgs e)
		{
			// Intensity is written to the active point directly as well as through UpdatePreview,
			// but only when no load from the point is in progress.
			if( !this.m_bUpdating )
				this.nAGEditorUC.ActivePoint.Intensity = (int)this.IntensityNumericUpDown.Value;
			this.UpdatePreview();
		}
		/// <summary>
		/// Moves the counter to the UC's active index, which fires
		/// CurrentPointNumericUpDown_ValueChanged if the value changes, and then reloads the
		/// controls from that point.
		/// </summary>
		private void nAGEditorUC_GradientChanged(object sender, System.EventArgs e)
		{
			this.CurrentPointNumericUpDown.Value = this.nAGEditorUC.ActivePointIndex;
			this.SyncPointData( false );
		}
		private void CurrentPointNumericUpDown_ValueChanged(object sender, System.EventArgs e)
		{
			// Selecting a point by number makes it the UC's active point, and its values are then
			// loaded into the editing controls.
			this.nAGEditorUC.ActivePointIndex = (int)this.CurrentPointNumericUpDown.Value;
			this.SyncPointData( false );
		}

		#endregion

		#region Component Designer generated code	
		
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(NAdvancedGradientEditor));
			this.ButtonOK = new Nevron.UI.WinForm.Controls.NButton();
			this.ButtonCancel = new Nevron.UI.WinForm.Controls.NButton();
			this.PreviewGroupBox = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.nBackgroundColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.nAGEditorUC = new NAGEditorUC();
			this.label8 = new System.Windows.Forms.Label();
			this.PointPropertiesGroupBox = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.nPointColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.IntensityNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.PointYNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.PointXNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.PointAngleNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.PointStyleComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
			this.label6 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.CurrentPointGroupBox = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.DeleteButton = new Nevron.UI.WinForm.Controls.NButton();
			this.AddButton = new Nevron.UI.WinForm.Controls.NButton();
			this.CurrentPointNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.AliasTextBox = new Nevron.UI.WinForm.Controls.NTextBox();
			this.label9 = new System.Windows.Forms.Label();
			this.StoreInGalleryCheckBox = new Nevron.UI.WinForm.Controls.NCheckBox();
			this.PreviewGroupBox.SuspendLayout();
			this.PointPropertiesGroupBox.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.IntensityNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.PointYNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.PointXNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.PointAngleNumericUpDown)).BeginInit();
			this.CurrentPointGroupBox.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.CurrentPointNumericUpDown)).BeginInit();
			this.SuspendLayout();
			// 
			// ButtonOK
			// 
			this.ButtonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.ButtonOK.Location = new System.Drawing.Point(286, 327);
			this.ButtonOK.Name = "ButtonOK";
			this.ButtonOK.TabIndex = 6;
			this.ButtonOK.Text = "OK";
			this.ButtonOK.Click += new System.EventHandler(this.ButtonOK_Click);
			// 
			// ButtonCancel
			// 
			this.ButtonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.ButtonCancel.Location = new System.Drawing.Point(367, 327);
			this.ButtonCancel.Name = "ButtonCancel";
			this.ButtonCancel.TabIndex = 7;
			this.ButtonCancel.Text = "Cancel";
			this.ButtonCancel.Click += new System.EventHandler(this.ButtonCancel_Click);
			// 
			// PreviewGroupBox
			// 
			this.PreviewGroupBox.Controls.Add(this.nBackgroundColorButton);
			this.PreviewGroupBox.Controls.Add(this.nAGEditorUC);
			this.PreviewGroupBox.Controls.Add(this.label8);
			this.PreviewGroupBox.ImageIndex = 0;
			this.PreviewGroupBox.Location = new System.Drawing.Point(5, 6);
			this.PreviewGroupBox.Name = "groupBox1";
			this.PreviewGroupBox.Size = new System.Drawing.Size(253, 287);
			this.PreviewGroupBox.TabIndex = 0;
			this.PreviewGroupBox.TabStop = false;
			this.PreviewGroupBox.Text = "Preview";
			// 
			// nBackgroundColorButton
			// 
			this.nBackgroundColorButton.ArrowClickOptions = false;
			this.nBackgroundColorButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.nBackgroundColorButton.Location = new System.Drawing.Point(144, 259);
			this.nBackgroundColorButton.Name = "nBackgroundColorButton";
			this.nBackgroundColorButton.Size = new System.Drawing.Size(99, 23);
			this.nBackgroundColorButton.TabIndex = 2;
			this.nBackgroundColorButton.ColorChanged += new System.EventHandler(this.nBackgroundColorButton_ColorChanged);
			// 
			// nAGEditorUC
			// 
			this.nAGEditorUC.ActivePointIndex = 0;
			this.nAGEditorUC.AdvancedGradientDescription = null;
			this.nAGEditorUC.Location = new System.Drawing.Point(11, 17);
			this.nAGEditorUC.Name = "nAGEditorUC";
			this.nAGEditorUC.Size = new System.Drawing.Size(234, 229);
			this.nAGEditorUC.TabIndex = 0;
			this.nAGEditorUC.GradientChanged += new System.EventHandler(this.nAGEditorUC_GradientChanged);
			// 
			// label8
			// 
			this.label8.Location = new System.Drawing.Point(43, 264);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(95, 18);
			this.label8.TabIndex = 1;
			this.label8.Text = "Background color:";
			// 
			// PointPropertiesGroupBox
			// 
			this.PointPropertiesGroupBox.Controls.Add(this.nPointColorButton);
			this.PointPropertiesGroupBox.Controls.Add(this.IntensityNumericUpDown);
			this.PointPropertiesGroupBox.Controls.Add(this.PointYNumericUpDown);
			this.PointPropertiesGroupBox.Controls.Add(this.PointXNumericUpDown);
			this.PointPropertiesGroupBox.Controls.Add(this.PointAngleNumericUpDown);
			this.PointPropertiesGroupBox.Controls.Add(this.PointStyleComboBox);
			this.PointPropertiesGroupBox.Controls.Add(this.label6);
			this.PointPropertiesGroupBox.Controls.Add(this.label5);
			this.PointPropertiesGroupBox.Controls.Add(this.label4);
			this.PointPropertiesGroupBox.Controls.Add(this.label3);
			this.PointPropertiesGroupBox.Controls.Add(this.label2);
			this.PointPropertiesGroupBox.Controls.Add(this.label1);
			this.PointPropertiesGroupBox.ImageIndex = 0;
			this.PointPropertiesGroupBox.Location = new System.Drawing.Point(267, 7);
			this.PointPropertiesGroupBox.Name = "PointPropertiesGroupBox";
			this.PointPropertiesGroupBox.Size = new System.Drawing.Size(181, 195);
			this.PointPropertiesGroupBox.TabIndex = 1;
			this.PointPropertiesGroupBox.TabStop = false;
			this.PointPropertiesGroupBox.Text = "Point properties";
			// 
			// nPointColorButton
			// 
			this.nPointColorButton.ArrowClickOptions = false;
			this.nPointColorButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.nPointColorButton.Location = new System.Drawing.Point(64, 20);
			this.nPointColorButton.Name = "nPointColorButton";
			this.nPointColorButton.Size = new System.Drawing.Size(112, 23);
			this.nPointColorButton.TabIndex = 1;
			this.nPointColorButton.ColorChanged += new System.EventHandler(this.nPointColorButton_ColorChanged);
			// 
			// IntensityNumericUpDown
			// 
			this.IntensityNumericUpDown.Location = new System.Drawing.Point(64, 160);
			this.IntensityNumericUpDown.Name = "IntensityNumericUpDown";
			this.IntensityNumericUpDown.Size = new System.Drawing.Size(72, 20);
			this.IntensityNumericUpDown.TabIndex = 11;
			this.IntensityNumericUpDown.ValueChanged += new System.EventHandler(this.IntensityNumericUpDown_ValueChanged);
			// 
			// PointYNumericUpDown
			// 
			this.PointYNumericUpDown.Location = new System.Drawing.Point(64, 133);
			this.PointYNumericUpDown.Name = "PointYNumericUpDown";
			this.PointYNumericUpDown.Size = new System.Drawing.Size(72, 20);
			this.PointYNumericUpDown.TabIndex = 9;
			this.PointYNumericUpDown.ValueChanged += new System.EventHandler(this.PointYNumericUpDown_ValueChanged);
			// 
			// PointXNumericUpDown
			// 
			this.PointXNumericUpDown.Location = new System.Drawing.Point(64, 104);
			this.PointXNumericUpDown.Name = "PointXNumericUpDown";
			this.PointXNumericUpDown.Size = new System.Drawing.Size(72, 20);
			this.PointXNumericUpDown.TabIndex = 7;
			this.PointXNumericUpDown.ValueChanged += new System.EventHandler(this.PointXNumericUpDown_ValueChanged);
			// 
			// PointAngleNumericUpDown
			// 
			this.PointAngleNumericUpDown.Location = new System.Drawing.Point(64, 77);
			this.PointAngleNumericUpDown.Maximum = new System.Decimal(new int[] {
																	 360,
																	 0,
																	 0,
																	 0});
			this.PointAngleNumericUpDown.Name = "PointAngleNumericUpDown";
			this.PointAngleNumericUpDown.Size = new System.Drawing.Size(72, 20);
			this.PointAngleNumericUpDown.TabIndex = 5;
			this.PointAngleNumericUpDown.ValueChanged += new System.EventHandler(this.PointAngleNumericUpDown_ValueChanged);
			// 
			// PointStyleComboBox
			// 
			this.PointStyleComboBox.Location = new System.Drawing.Point(64, 49);
			this.PointStyleComboBox.Name = "PointStyleComboBox";
			this.PointStyleComboBox.Size = new System.Drawing.Size(112, 21);
			this.PointStyleComboBox.TabIndex = 3;
			this.PointStyleComboBox.SelectedIndexChanged += new System.EventHandler(this.PointStyleComboBox_SelectedIndexChanged);
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(9, 162);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(47, 16);
			this.label6.TabIndex = 10;
			this.label6.Text = "Intensity:";
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(9, 135);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(47, 16);
			this.label5.TabIndex = 8;
			this.label5.Text = "Y:";
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(9, 108);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(47, 16);
			this.label4.TabIndex = 6;
			this.label4.Text = "X:";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(9, 81);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(47, 16);
			this.label3.TabIndex = 4;
			this.label3.Text = "Angle:";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(9, 54);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(47, 16);
			this.label2.TabIndex = 2;
			this.label2.Text = "Style:";
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(9, 27);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(47, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Color:";
			// 
			// CurrentPointGroupBox
			// 
			this.CurrentPointGroupBox.Controls.Add(this.DeleteButton);
			this.CurrentPointGroupBox.Controls.Add(this.AddButton);
			this.CurrentPointGroupBox.Controls.Add(this.CurrentPointNumericUpDown);
			this.CurrentPointGroupBox.ImageIndex = 0;
			this.CurrentPointGroupBox.Location = new System.Drawing.Point(267, 216);
			this.CurrentPointGroupBox.Name = "CurrentPointGroupBox";
			this.CurrentPointGroupBox.Size = new System.Drawing.Size(175, 80);
			this.CurrentPointGroupBox.TabIndex = 2;
			this.CurrentPointGroupBox.TabStop = false;
			this.CurrentPointGroupBox.Text = "Current point";
			// 
			// DeleteButton
			// 
			this.DeleteButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.DeleteButton.Location = new System.Drawing.Point(88, 48);
			this.DeleteButton.Name = "DeleteButton";
			this.DeleteButton.TabIndex = 2;
			this.DeleteButton.Text = "Delete";
			this.DeleteButton.Click += new System.EventHandler(this.DeleteButton_Click);
			// 
			// AddButton
			// 
			this.AddButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.AddButton.Location = new System.Drawing.Point(8, 48);
			this.AddButton.Name = "AddButton";
			this.AddButton.TabIndex = 1;
			this.AddButton.Text = "Add";
			this.AddButton.Click += new System.EventHandler(this.AddButton_Click);
			// 
			// CurrentPointNumericUpDown
			// 
			this.CurrentPointNumericUpDown.Location = new System.Drawing.Point(8, 24);
			this.CurrentPointNumericUpDown.Name = "CurrrentPointNumericUpDown";
			this.CurrentPointNumericUpDown.Size = new System.Drawing.Size(128, 20);
			this.CurrentPointNumericUpDown.TabIndex = 0;
			this.CurrentPointNumericUpDown.ValueChanged += new System.EventHandler(this.CurrentPointNumericUpDown_ValueChanged);
			// 
			// AliasTextBox
			// 
			this.AliasTextBox.ErrorMessage = null;
			this.AliasTextBox.Location = new System.Drawing.Point(56, 305);
			this.AliasTextBox.Name = "AliasTextBox";
			this.AliasTextBox.Size = new System.Drawing.Size(200, 22);
			this.AliasTextBox.TabIndex = 4;
			this.AliasTextBox.Text = "";
			// 
			// label9
			// 
			this.label9.Location = new System.Drawing.Point(10, 306);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(38, 18);
			this.label9.TabIndex = 3;
			this.label9.Text = "Alias:";
			this.label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// StoreInGalleryCheckBox
			// 
			this.StoreInGalleryCheckBox.Location = new System.Drawing.Point(56, 328);
			this.StoreInGalleryCheckBox.Name = "StoreInGalleryCheckBox";
			this.StoreInGalleryCheckBox.Size = new System.Drawing.Size(104, 21);
			this.StoreInGalleryCheckBox.TabIndex = 5;
			this.StoreInGalleryCheckBox.Text = "Store in gallery";
			// 
			// NAdvancedGradientEditor
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(452, 355);
			this.Controls.Add(this.StoreInGalleryCheckBox);
			this.Controls.Add(this.label9);
			this.Controls.Add(this.AliasTextBox);
			this.Controls.Add(this.CurrentPointGroupBox);
			this.Controls.Add(this.PointPropertiesGroupBox);
			this.Controls.Add(this.PreviewGroupBox);
			this.Controls.Add(this.ButtonCancel);
			this.Controls.Add(this.ButtonOK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NAdvancedGradientEditor";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Advanced Gradient Style Editor";
			this.Load += new System.EventHandler(this.NAdvancedGradientEditor_Load);
			this.PreviewGroupBox.ResumeLayout(false);
			this.PointPropertiesGroupBox.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.IntensityNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.PointYNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.PointXNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.PointAngleNumericUpDown)).EndInit();
			this.CurrentPointGroupBox.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.CurrentPointNumericUpDown)).EndInit();
			this.ResumeLayout(false);

		}
		
		#endregion
		#region Variables
		
		private Nevron.UI.WinForm.Controls.NButton ButtonOK;
		private Nevron.UI.WinForm.Controls.NButton ButtonCancel;
		private Nevron.UI.WinForm.Controls.NGroupBox PreviewGroupBox;
		private Nevron.UI.WinForm.Controls.NGroupBox PointPropertiesGroupBox;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label6;
		private Nevron.UI.WinForm.Controls.NComboBox PointStyleComboBox;
		private Nevron.UI.WinForm.Controls.NGroupBox CurrentPointGroupBox;
		private Nevron.UI.WinForm.Controls.NButton AddButton;
		private Nevron.UI.WinForm.Controls.NButton DeleteButton;
		private System.Windows.Forms.Label label8;
		private Nevron.UI.WinForm.Controls.NNumericUpDown PointAngleNumericUpDown;
		private Nevron.UI.WinForm.Controls.NNumericUpDown PointXNumericUpDown;
		private Nevron.UI.WinForm.Controls.NNumericUpDown PointYNumericUpDown;
		private NAdvancedGradientFillStyle m_AdvancedGradientDescription;
		private NAGEditorUC nAGEditorUC;
		private Nevron.UI.WinForm.Controls.NNumericUpDown CurrentPointNumericUpDown;
		private Nevron.UI.WinForm.Controls.NNumericUpDown IntensityNumericUpDown;
		/// <summary>
		/// True while SyncPointData is copying values, to block the re-entrant calls made by
		/// control change events.
		/// </summary>
		private bool m_bUpdating;
		private Nevron.UI.WinForm.Controls.NTextBox AliasTextBox;
		private System.Windows.Forms.Label label9;
		private Nevron.UI.WinForm.Controls.NCheckBox StoreInGalleryCheckBox;
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Holds the alias between the property and the dialog. OnLoad shows it in AliasTextBox and
		/// ButtonOK_Click reads it back.
		/// </summary>
		private string m_sAlias;
		private Nevron.UI.WinForm.Controls.NColorButton nBackgroundColorButton;
		private Nevron.UI.WinForm.Controls.NColorButton nPointColorButton;
		/// <summary>
		/// Same round trip as m_sAlias, through StoreInGalleryCheckBox.
		/// </summary>
		private bool m_bStoreInGallery;
		#endregion

		/// <summary>
		/// Hooked to Load in InitializeComponent, so it runs from inside base.OnLoad.
		/// </summary>
		private void NAdvancedGradientEditor_Load(object sender, System.EventArgs e)
		{
			NUIManager.ApplyPalette( this );
		}
	}

	#endregion
}
