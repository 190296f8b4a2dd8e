/*
 * Provides a Windows Forms property page that edits a shared NMenuOptions object in place.
 * LoadContent copies the options into the controls while m_nUpdateLock is raised, so the change
 * handlers that fire during loading return without writing anything back. After loading, each
 * change handler writes its control's value straight into the options object, and the handlers
 * that affect the background image repaint the preview label. SetDefaults overwrites the options
 * and then reloads the controls. The preview label's Paint handler draws the current background
 * image info into the label.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using Nevron;
using Nevron.UI;
using Nevron.UI.WinForm.Controls;
namespace Nevron.UI.WinForm.Controls
{
	#region NMenuOptionsPropertyPage
	internal class NMenuOptionsPropertyPage : NPropertyPage
	{
		#region Fields
		private System.ComponentModel.Container components;
		private NGroupBox m_BackgroundGroup;
		private NGroupBox m_StandardGroup;
		private NComboBox m_DrawModeCombo;
		private System.Windows.Forms.Label m_DrawModeLabel;
		private NCheckBox m_GrayScaleCheck;
		private NNumericUpDown m_AlphaUpDown;
		private System.Windows.Forms.Label label1;
		private NCheckBox m_ColumnOnLeftCheck;
		private NCheckBox m_ImageSpaceCheck;
		private NCheckBox m_ImageAndCheckCheck;
		/// <summary>
		/// Only the second constructor assigns this, so it stays null after the parameterless one.
		/// LoadContent, SetDefaults and every handler read it without a null check, so it must be
		/// assigned before any of them runs.
		/// </summary>
		internal NMenuOptions m_Options;
		private NGroupBox m_ImageSizeGroup;
		private System.Windows.Forms.Label m_ImageWidthLabel;
		private NNumericUpDown m_ImageWidthUpDown;
		private System.Windows.Forms.Label m_ImageHeightLabel;
		private NNumericUpDown m_ImageHeightUpDown;
		private NGroupBox m_CommandSizeGroup;
		private System.Windows.Forms.Label m_CommandHeightLabel;
		private NNumericUpDown m_CommandHeightUpDown;
		private System.Windows.Forms.Label m_CommandWidthLabel;
		private NNumericUpDown m_CommandWidthUpDown;
		private NButton m_SetImageButton;
		private NButton m_ClearImageButton;
		private System.Windows.Forms.Label m_PreviewLabel;
		private NButton m_PaletteButton;
		private NButton m_ClearPaletteButton;
		/// <summary>
		/// Nonzero while LoadContent is filling the controls; the change handlers test it and skip
		/// writing back to m_Options.
		/// </summary>
		internal int m_nUpdateLock;
		#endregion

		#region Constructors
		internal NMenuOptionsPropertyPage()
		{
			InitializeComponent();

			m_nUpdateLock = 0;
			m_sDescription = "Edit Child Menu Options";
		}
		internal NMenuOptionsPropertyPage(NMenuOptions options)
			: this()
		{
			m_Options = options;
		}
		#endregion

		#region IDisposable
		protected override void Dispose( bool disposing )
		{
			if( disposing)
			{
				if(components != null)
					components.Dispose();
			}
			
			base.Dispose( disposing );
		}
		#endregion

		#region Overrides
		/// <summary>
		/// Raising the lock matters because each assignment below fires a change handler. For
		/// example, setting m_ImageWidthUpDown.Value would otherwise run OnImageSizeChanged and
		/// store a Size made of the new width and the still-old height.
		/// </summary>
		internal protected override void LoadContent()
		{
			m_nUpdateLock++;
			// The alpha up-down allows 0 to 1 in steps of 0.1, and setting Value outside a
			// NumericUpDown's Minimum and Maximum throws. The same rule applies to the sizes
			// below: images must be 16 to 300 and commands 20 to 500.
			m_AlphaUpDown.Value = (decimal)m_Options.m_BackgroundImageInfo.m_Alpha;

			// Load the image options
			m_ImageSpaceCheck.Checked = m_Options.m_ImageSpace;
			m_ImageAndCheckCheck.Checked = m_Options.m_ImageAndCheck;
			m_GrayScaleCheck.Checked = m_Options.m_BackgroundImageInfo.m_Disabled;
			m_ColumnOnLeftCheck.Checked = m_Options.m_ColumnOnLeft;

			m_ImageWidthUpDown.Value = m_Options.m_ImageSize.Width;
			m_ImageHeightUpDown.Value = m_Options.m_ImageSize.Height;
			m_CommandWidthUpDown.Value = m_Options.m_CommandSize.Width;
			m_CommandHeightUpDown.Value = m_Options.m_CommandSize.Height;

			// Load the image draw mode combo

			// 1. clear
			m_DrawModeCombo.Items.Clear();
			
			// 2. Fill

			foreach(ImageDrawMode mode in Enum.GetValues(typeof(ImageDrawMode)))
				m_DrawModeCombo.Items.Add(mode);

			// 3. Select current

			m_DrawModeCombo.SelectedItem = m_Options.m_BackgroundImageInfo.m_DrawMode;

			// The lock is lowered before the refresh, so the preview paints once with all loaded
			// values; the handlers skipped their own refreshes while the lock was raised.
			m_nUpdateLock--;

			m_PreviewLabel.Refresh();
		}
		/// <summary>
		/// Writes fields rather than properties, then LoadContent pushes the values into the
		/// controls. The sizes 16 and 20 equal the up-down minimums, and alpha 1 equals its
		/// maximum, so loading them cannot fall outside the allowed ranges.
		/// </summary>
		public override void SetDefaults()
		{
			m_Options.m_ColumnOnLeft	= true;
			m_Options.m_ImageSpace		= true;
			m_Options.m_ImageAndCheck	= false;

			m_Options.m_CommandSize		= new Size(20, 20);
			m_Options.m_ImageSize		= new Size(16, 16);

			m_Options.m_BackgroundImageInfo.m_Disabled	= false;
			m_Options.m_BackgroundImageInfo.m_Alpha		= 1;
			m_Options.m_BackgroundImageInfo.m_Image		= null;
			m_Options.m_BackgroundImageInfo.m_DrawMode	= ImageDrawMode.Normal;
			
			m_Options.m_Palette				= null;

			LoadContent();
		}
		#endregion

		#region Misc Event Handlers
		private void OnColumnOnLeftCheckedChanged(object sender, System.EventArgs e)
		{
			if(m_nUpdateLock != 0)
				return;

			m_Options.ColumnOnLeft = m_ColumnOnLeftCheck.Checked;
		}
		#endregion
		#region Image Event Handlers
		/// <summary>
		/// handles the image space state change
		/// </summary>
		private void OnImageSpaceCheckedChanged(object sender, System.EventArgs e)
		{
			if(m_nUpdateLock != 0)
				return;

			m_Options.ImageSpace = m_ImageSpaceCheck.Checked;
		}
		
		/// <summary>
		/// handles the image and check state change
		/// </summary>
		private void OnImageAndCheckCheckedChanged(object sender, System.EventArgs e)
		{
			if(m_nUpdateLock != 0)
				return;

			m_Options.ImageAndCheck = m_ImageAndCheckCheck.Checked;
		}

		/// <summary>
		/// handles the draw mode change
		/// </summary>
		private void OnDrawModeChanged(object sender, System.EventArgs e)
		{
			if(m_nUpdateLock != 0)
				return;

			// The combo holds boxed ImageDrawMode values added in LoadContent, so SelectedItem
			// casts straight back to the enum.
			m_Options.BackgroundImageInfo.DrawMode = (ImageDrawMode)m_DrawModeCombo.SelectedItem;
			
			m_PreviewLabel.Refresh();
		}

		/// <summary>
		/// handles the set image click
		/// </summary>
		private void OnSetImageClick( object sender, System.EventArgs e )
		{
			OpenFileDialog dlg		= new OpenFileDialog();
			dlg.Title				= "Select Image:";
			dlg.Filter				= NUIManager.AllImageFilesFilter;
			dlg.RestoreDirectory	= true;
			dlg.Multiselect			= false;

			if( dlg.ShowDialog() != DialogResult.OK )
				return;

			// Replaces any previous image reference; if the user cancels the dialog, the options
			// are left unchanged.
			m_Options.m_BackgroundImageInfo.m_Image = Image.FromFile( dlg.FileName );
			m_PreviewLabel.Refresh();
		}
		
		/// <summary>
		/// handles the clear image click
		/// </summary>
		private void OnClearImageClick( object sender, System.EventArgs e )
		{
			m_Options.m_BackgroundImageInfo.m_Image = null;
			m_PreviewLabel.Refresh();
		}

		/// <summary>
		/// handles the image alfa state change
		/// </summary>
		private void OnAlphaChanged( object sender, System.EventArgs e )
		{
			if(m_nUpdateLock != 0)
				return;

			// Converts the decimal value to float, so a displayed 0.5 is stored as 0.5f.
			m_Options.m_BackgroundImageInfo.m_Alpha = (float)m_AlphaUpDown.Value;
			m_PreviewLabel.Refresh();
		}
		
		/// <summary>
		/// handles the gray scale state change
		/// </summary>
		private void OnGrayScaleCheckedChanged( object sender, System.EventArgs e )
		{
			if(m_nUpdateLock != 0)
				return;

			m_Options.m_BackgroundImageInfo.m_Disabled = m_GrayScaleCheck.Checked;
			m_PreviewLabel.Refresh();
		}
		#endregion
		#region Size Event Handlers
		/// <summary>
		/// handles the Image Size change
		/// </summary>
		private void OnImageSizeChanged( object sender, System.EventArgs e )
		{
			if(m_nUpdateLock != 0)
				return;

			// Width and height up-downs share this handler, so both are read every time and
			// combined into one Size.
			int width	= (int)m_ImageWidthUpDown.Value;
			int height	= (int)m_ImageHeightUpDown.Value;

			m_Options.ImageSize = new Size(width, height);
		}
		/// <summary>
		/// handles the Command size change
		/// </summary>
		private void OnCommandSizeChanged( object sender, System.EventArgs e )
		{
			if(m_nUpdateLock != 0)
				return;

			int width	= (int)m_CommandWidthUpDown.Value;
			int height	= (int)m_CommandHeightUpDown.Value;

			m_Options.CommandSize = new Size(width, height);
		}
		#endregion

		#region Misc Event Handlers
		private void OnPreviewPaint( object sender, System.Windows.Forms.PaintEventArgs e )
		{
			// The destination rectangle on the shared image info is overwritten with the label's
			// client area on every paint, before drawing.
			if( m_Options.m_BackgroundImageInfo == null )
				return;

			Rectangle rect = m_PreviewLabel.ClientRectangle;
			m_Options.m_BackgroundImageInfo.m_DestRect = rect;
			NUIRenderer.DrawImage( e.Graphics, m_Options.m_BackgroundImageInfo );
		}

		/// <summary>
		/// handles the Edit Palette click
		/// </summary>
		private void OnEditPaletteClick(object sender, System.EventArgs e)
		{
			// Edits the stored palette in place. If there is none, a new NUIPalette is edited and
			// kept only when the editor returns OK, so cancelling leaves m_Palette null.
			NPalette palette;
	
			if( m_Options.m_Palette != null )
			{
				palette = m_Options.m_Palette;
			}
			else
			{
				palette = new NUIPalette();
			}

			if( palette.ShowEditor() != DialogResult.OK )
				return;

			// An existing palette is already referenced by the options, so only a newly created
			// one needs storing.
			if( m_Options.m_Palette == null )
				m_Options.m_Palette = palette;
		}

		/// <summary>
		/// handles the Clear Palette click
		/// </summary>
		private void OnClearPaletteClick(object sender, System.EventArgs e)
		{
			// Does nothing when no palette is set; otherwise it disposes the palette before
			// dropping the reference.
			if( m_Options.m_Palette == null )
				return;

			m_Options.m_Palette.Dispose();
			m_Options.m_Palette = null;
		}
		#endregion
		#region Design code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			m_ColumnOnLeftCheck = new NCheckBox();
			m_ImageSpaceCheck = new NCheckBox();
			m_ImageAndCheckCheck = new NCheckBox();
			m_BackgroundGroup = new NGroupBox();
			m_PreviewLabel = new System.Windows.Forms.Label();
			m_ClearImageButton = new NButton();
			label1 = new System.Windows.Forms.Label();
			m_GrayScaleCheck = new NCheckBox();
			m_SetImageButton = new NButton();
			m_DrawModeCombo = new NComboBox();
			m_DrawModeLabel = new System.Windows.Forms.Label();
			m_AlphaUpDown = new NNumericUpDown();
			m_StandardGroup = new NGroupBox();
			m_CommandSizeGroup = new NGroupBox();
			m_CommandHeightLabel = new System.Windows.Forms.Label();
			m_CommandHeightUpDown = new NNumericUpDown();
			m_CommandWidthLabel = new System.Windows.Forms.Label();
			m_CommandWidthUpDown = new NNumericUpDown();
			m_ImageSizeGroup = new NGroupBox();
			m_ImageHeightLabel = new System.Windows.Forms.Label();
			m_ImageHeightUpDown = new NNumericUpDown();
			m_ImageWidthLabel = new System.Windows.Forms.Label();
			m_ImageWidthUpDown = new NNumericUpDown();
			m_PaletteButton = new NButton();
			m_ClearPaletteButton = new NButton();
			m_BackgroundGroup.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(m_AlphaUpDown)).BeginInit();
			m_StandardGroup.SuspendLayout();
			m_CommandSizeGroup.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(m_CommandHeightUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(m_CommandWidthUpDown)).BeginInit();
			m_ImageSizeGroup.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(m_ImageHeightUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(m_ImageWidthUpDown)).BeginInit();
			this.SuspendLayout();
			// 
			// m_ColumnOnLeftCheck
			// 
			m_ColumnOnLeftCheck.Location = new System.Drawing.Point(240, 112);
			m_ColumnOnLeftCheck.Name = "m_ColumnOnLeftCheck";
			m_ColumnOnLeftCheck.Size = new System.Drawing.Size(96, 24);
			m_ColumnOnLeftCheck.TabIndex = 4;
			m_ColumnOnLeftCheck.Text = "Column On Left";
			m_ColumnOnLeftCheck.CheckedChanged += new System.EventHandler(this.OnColumnOnLeftCheckedChanged);
			// 
			// m_ImageSpaceCheck
			// 
			m_ImageSpaceCheck.Location = new System.Drawing.Point(24, 112);
			m_ImageSpaceCheck.Name = "m_ImageSpaceCheck";
			m_ImageSpaceCheck.Size = new System.Drawing.Size(88, 24);
			m_ImageSpaceCheck.TabIndex = 2;
			m_ImageSpaceCheck.Text = "Image Space";
			m_ImageSpaceCheck.CheckedChanged += new System.EventHandler(this.OnImageSpaceCheckedChanged);
			// 
			// m_ImageAndCheckCheck
			// 
			m_ImageAndCheckCheck.Location = new System.Drawing.Point(120, 112);
			m_ImageAndCheckCheck.Name = "m_ImageAndCheckCheck";
			m_ImageAndCheckCheck.Size = new System.Drawing.Size(112, 24);
			m_ImageAndCheckCheck.TabIndex = 3;
			m_ImageAndCheckCheck.Text = "Image And Check";
			m_ImageAndCheckCheck.CheckedChanged += new System.EventHandler(this.OnImageAndCheckCheckedChanged);
			// 
			// nGroupBox1
			// 
			m_BackgroundGroup.Controls.Add(m_PreviewLabel);
			m_BackgroundGroup.Controls.Add(m_ClearImageButton);
			m_BackgroundGroup.Controls.Add(label1);
			m_BackgroundGroup.Controls.Add(m_GrayScaleCheck);
			m_BackgroundGroup.Controls.Add(m_SetImageButton);
			m_BackgroundGroup.Controls.Add(m_DrawModeCombo);
			m_BackgroundGroup.Controls.Add(m_DrawModeLabel);
			m_BackgroundGroup.Controls.Add(m_AlphaUpDown);
			m_BackgroundGroup.ImageIndex = 0;
			m_BackgroundGroup.Location = new System.Drawing.Point(8, 168);
			m_BackgroundGroup.Name = "nGroupBox1";
			m_BackgroundGroup.Size = new System.Drawing.Size(352, 232);
			m_BackgroundGroup.TabIndex = 1;
			m_BackgroundGroup.TabStop = false;
			m_BackgroundGroup.Text = "Background Image";
			// 
			// m_PreviewLabel
			// 
			m_PreviewLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			m_PreviewLabel.Location = new System.Drawing.Point(208, 112);
			m_PreviewLabel.Name = "m_PreviewLabel";
			m_PreviewLabel.Size = new System.Drawing.Size(128, 112);
			m_PreviewLabel.TabIndex = 23;
			m_PreviewLabel.Paint += new System.Windows.Forms.PaintEventHandler(this.OnPreviewPaint);
			// 
			// m_ClearImageButton
			// 
			m_ClearImageButton.Location = new System.Drawing.Point(120, 144);
			m_ClearImageButton.Name = "m_ClearImageButton";
			m_ClearImageButton.Size = new System.Drawing.Size(80, 24);
			m_ClearImageButton.TabIndex = 22;
			m_ClearImageButton.Text = "Clear Image...";
			m_ClearImageButton.Click += new System.EventHandler(this.OnClearImageClick);
			// 
			// label1
			// 
			label1.Location = new System.Drawing.Point(56, 56);
			label1.Name = "label1";
			label1.Size = new System.Drawing.Size(56, 24);
			label1.TabIndex = 21;
			label1.Text = "Alpha:";
			label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// m_GrayScaleCheck
			// 
			m_GrayScaleCheck.Location = new System.Drawing.Point(120, 80);
			m_GrayScaleCheck.Name = "m_GrayScaleCheck";
			m_GrayScaleCheck.Size = new System.Drawing.Size(96, 24);
			m_GrayScaleCheck.TabIndex = 2;
			m_GrayScaleCheck.Text = "Gray Scale";
			m_GrayScaleCheck.CheckedChanged += new System.EventHandler(this.OnGrayScaleCheckedChanged);
			// 
			// m_SetImageButton
			// 
			m_SetImageButton.Location = new System.Drawing.Point(120, 112);
			m_SetImageButton.Name = "m_SetImageButton";
			m_SetImageButton.Size = new System.Drawing.Size(80, 24);
			m_SetImageButton.TabIndex = 3;
			m_SetImageButton.Text = "Set Image...";
			m_SetImageButton.Click += new System.EventHandler(this.OnSetImageClick);
			// 
			// m_DrawModeCombo
			// 
			m_DrawModeCombo.ListProperties.ColumnOnLeft = false;
			m_DrawModeCombo.Location = new System.Drawing.Point(120, 24);
			m_DrawModeCombo.Name = "m_DrawModeCombo";
			m_DrawModeCombo.Size = new System.Drawing.Size(136, 22);
			m_DrawModeCombo.TabIndex = 0;
			m_DrawModeCombo.SelectedIndexChanged += new System.EventHandler(this.OnDrawModeChanged);
			// 
			// label5
			// 
			m_DrawModeLabel.Location = new System.Drawing.Point(8, 24);
			m_DrawModeLabel.Name = "label5";
			m_DrawModeLabel.Size = new System.Drawing.Size(104, 24);
			m_DrawModeLabel.TabIndex = 16;
			m_DrawModeLabel.Text = "Draw Image Mode:";
			m_DrawModeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// m_AlphaUpDown
			// 
			m_AlphaUpDown.DecimalPlaces = 1;
			m_AlphaUpDown.Increment = new decimal(new int[] {
															 1,
															 0,
															 0,
															 65536});
			m_AlphaUpDown.Location = new System.Drawing.Point(120, 56);
			m_AlphaUpDown.Maximum = new decimal(new int[] {
														   1,
														   0,
														   0,
														   0});
			m_AlphaUpDown.Name = "m_AlphaUpDown";
			m_AlphaUpDown.Size = new System.Drawing.Size(80, 20);
			m_AlphaUpDown.TabIndex = 1;
			m_AlphaUpDown.ValueChanged += new System.EventHandler(this.OnAlphaChanged);
			// 
			// nGroupBox2
			// 
			m_StandardGroup.Controls.Add(m_CommandSizeGroup);
			m_StandardGroup.Controls.Add(m_ImageSizeGroup);
			m_StandardGroup.Controls.Add(m_ImageSpaceCheck);
			m_StandardGroup.Controls.Add(m_ColumnOnLeftCheck);
			m_StandardGroup.Controls.Add(m_ImageAndCheckCheck);
			m_StandardGroup.ImageIndex = 0;
			m_StandardGroup.Location = new System.Drawing.Point(8, 8);
			m_StandardGroup.Name = "nGroupBox2";
			m_StandardGroup.Size = new System.Drawing.Size(352, 144);
			m_StandardGroup.TabIndex = 0;
			m_StandardGroup.TabStop = false;
			m_StandardGroup.Text = "Standard";
			// 
			// nGroupBox4
			// 
			m_CommandSizeGroup.Controls.Add(m_CommandHeightLabel);
			m_CommandSizeGroup.Controls.Add(m_CommandHeightUpDown);
			m_CommandSizeGroup.Controls.Add(m_CommandWidthLabel);
			m_CommandSizeGroup.Controls.Add(m_CommandWidthUpDown);
			m_CommandSizeGroup.ImageIndex = 0;
			m_CommandSizeGroup.Location = new System.Drawing.Point(184, 24);
			m_CommandSizeGroup.Name = "nGroupBox4";
			m_CommandSizeGroup.Size = new System.Drawing.Size(152, 80);
			m_CommandSizeGroup.TabIndex = 1;
			m_CommandSizeGroup.TabStop = false;
			m_CommandSizeGroup.Text = "Command Size";
			// 
			// label4
			// 
			m_CommandHeightLabel.Location = new System.Drawing.Point(16, 48);
			m_CommandHeightLabel.Name = "label4";
			m_CommandHeightLabel.Size = new System.Drawing.Size(40, 20);
			m_CommandHeightLabel.TabIndex = 23;
			m_CommandHeightLabel.Text = "Height:";
			m_CommandHeightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// m_CommandHeightUpDown
			// 
			m_CommandHeightUpDown.Location = new System.Drawing.Point(64, 48);
			m_CommandHeightUpDown.Maximum = new decimal(new int[] {
														  500,
														  0,
														  0,
														  0});
			m_CommandHeightUpDown.Minimum = new decimal(new int[] {
														  20,
														  0,
														  0,
														  0});
			m_CommandHeightUpDown.Name = "m_CommandHeightUpDown";
			m_CommandHeightUpDown.Size = new System.Drawing.Size(72, 20);
			m_CommandHeightUpDown.TabIndex = 1;
			m_CommandHeightUpDown.Value = new decimal(new int[] {
														20,
														0,
														0,
														0});
			m_CommandHeightUpDown.ValueChanged += new System.EventHandler(this.OnCommandSizeChanged);
			// 
			// label6
			// 
			m_CommandWidthLabel.Location = new System.Drawing.Point(16, 24);
			m_CommandWidthLabel.Name = "label6";
			m_CommandWidthLabel.Size = new System.Drawing.Size(40, 20);
			m_CommandWidthLabel.TabIndex = 17;
			m_CommandWidthLabel.Text = "Width:";
			m_CommandWidthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// m_CommandWidthUpDown
			// 
			m_CommandWidthUpDown.Location = new System.Drawing.Point(64, 24);
			m_CommandWidthUpDown.Maximum = new decimal(new int[] {
														  500,
														  0,
														  0,
														  0});
			m_CommandWidthUpDown.Minimum = new decimal(new int[] {
														  20,
														  0,
														  0,
														  0});
			m_CommandWidthUpDown.Name = "m_CommandWidthUpDown";
			m_CommandWidthUpDown.Size = new System.Drawing.Size(72, 20);
			m_CommandWidthUpDown.TabIndex = 0;
			m_CommandWidthUpDown.Value = new decimal(new int[] {
														20,
														0,
														0,
														0});
			m_CommandWidthUpDown.ValueChanged += new System.EventHandler(this.OnCommandSizeChanged);
			// 
			// nGroupBox3
			// 
			m_ImageSizeGroup.Controls.Add(m_ImageHeightLabel);
			m_ImageSizeGroup.Controls.Add(m_ImageHeightUpDown);
			m_ImageSizeGroup.Controls.Add(m_ImageWidthLabel);
			m_ImageSizeGroup.Controls.Add(m_ImageWidthUpDown);
			m_ImageSizeGroup.ImageIndex = 0;
			m_ImageSizeGroup.Location = new System.Drawing.Point(24, 24);
			m_ImageSizeGroup.Name = "nGroupBox3";
			m_ImageSizeGroup.Size = new System.Drawing.Size(152, 80);
			m_ImageSizeGroup.TabIndex = 0;
			m_ImageSizeGroup.TabStop = false;
			m_ImageSizeGroup.Text = "Image Size";
			// 
			// label3
			// 
			m_ImageHeightLabel.Location = new System.Drawing.Point(16, 48);
			m_ImageHeightLabel.Name = "label3";
			m_ImageHeightLabel.Size = new System.Drawing.Size(40, 20);
			m_ImageHeightLabel.TabIndex = 23;
			m_ImageHeightLabel.Text = "Height:";
			m_ImageHeightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// m_ImageHeightUpDown
			// 
			m_ImageHeightUpDown.Location = new System.Drawing.Point(64, 48);
			m_ImageHeightUpDown.Maximum = new decimal(new int[] {
														  300,
														  0,
														  0,
														  0});
			m_ImageHeightUpDown.Minimum = new decimal(new int[] {
														  16,
														  0,
														  0,
														  0});
			m_ImageHeightUpDown.Name = "m_ImageHeightUpDown";
			m_ImageHeightUpDown.Size = new System.Drawing.Size(72, 20);
			m_ImageHeightUpDown.TabIndex = 1;
			m_ImageHeightUpDown.Value = new decimal(new int[] {
														16,
														0,
														0,
														0});
			m_ImageHeightUpDown.ValueChanged += new System.EventHandler(this.OnImageSizeChanged);
			// 
			// label2
			// 
			m_ImageWidthLabel.Location = new System.Drawing.Point(16, 24);
			m_ImageWidthLabel.Name = "label2";
			m_ImageWidthLabel.Size = new System.Drawing.Size(40, 20);
			m_ImageWidthLabel.TabIndex = 17;
			m_ImageWidthLabel.Text = "Width:";
			m_ImageWidthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// m_ImageWidthUpDown
			// 
			m_ImageWidthUpDown.Location = new System.Drawing.Point(64, 24);
			m_ImageWidthUpDown.Maximum = new decimal(new int[] {
														  300,
														  0,
														  0,
														  0});
			m_ImageWidthUpDown.Minimum = new decimal(new int[] {
														  16,
														  0,
														  0,
														  0});
			m_ImageWidthUpDown.Name = "m_ImageWidthUpDown";
			m_ImageWidthUpDown.Size = new System.Drawing.Size(72, 20);
			m_ImageWidthUpDown.TabIndex = 0;
			m_ImageWidthUpDown.Value = new decimal(new int[] {
														16,
														0,
														0,
														0});
			m_ImageWidthUpDown.ValueChanged += new System.EventHandler(this.OnImageSizeChanged);
			// 
			// m_PaletteButton
			// 
			m_PaletteButton.Location = new System.Drawing.Point(272, 408);
			m_PaletteButton.Name = "m_PaletteButton";
			m_PaletteButton.Size = new System.Drawing.Size(88, 24);
			m_PaletteButton.TabIndex = 24;
			m_PaletteButton.Text = "Palette...";
			m_PaletteButton.Click += new System.EventHandler(this.OnEditPaletteClick);
			// 
			// m_ClearPaletteButton
			// 
			m_ClearPaletteButton.Location = new System.Drawing.Point(176, 408);
			m_ClearPaletteButton.Name = "m_ClearPaletteButton";
			m_ClearPaletteButton.Size = new System.Drawing.Size(88, 24);
			m_ClearPaletteButton.TabIndex = 25;
			m_ClearPaletteButton.Text = "Clear Palette";
			m_ClearPaletteButton.Click += new System.EventHandler(this.OnClearPaletteClick);
			// 
			// NMenuOptionsPropertyPage
			// 
			this.Controls.Add(m_ClearPaletteButton);
			this.Controls.Add(m_StandardGroup);
			this.Controls.Add(m_BackgroundGroup);
			this.Controls.Add(m_PaletteButton);
			this.Name = "NMenuOptionsPropertyPage";
			this.Size = new System.Drawing.Size(368, 440);
			m_BackgroundGroup.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(m_AlphaUpDown)).EndInit();
			m_StandardGroup.ResumeLayout(false);
			m_CommandSizeGroup.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(m_CommandHeightUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(m_CommandWidthUpDown)).EndInit();
			m_ImageSizeGroup.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(m_ImageHeightUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(m_ImageWidthUpDown)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion
	}
	#endregion
}
