/*
 * Edits an SVG image format through four tabs: general flags, embedded image settings, a table of
 * extra SVG attributes and a custom script. The Style setter copies a format's values into the
 * controls and turns its attribute hashtable into a two-column DataTable bound to the grid. The
 * getter builds a new format from the controls and turns the table rows back into a hashtable.
 * Embedded image options are delegated to a nested raster format editor, which is enabled only
 * while embedding is checked.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Collections;
using System.Data;
using System.Windows.Forms;
using Nevron.Dom;
using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	public class NSvgImageFormatEditorUC : NStyleEditorUC
	{
		#region Fields

		private NTabPage GeneralTabPage;

		private NCheckBox CompressCheckBox;
		private NCheckBox AddSvgHeaderCheckBox;
		private NCheckBox EnableInteractivityCheckBox;

		private NTabPage ImageTabPage;
		private NTabPage AttributesTabPage;
		private NTabPage CustomScriptTabPage;
		
		private NTextBox CustomScriptTextBox;

		private NTabControl SvgImageFormatTabControl;

		private DataGrid SvgAttributesDataGrid;
		private NRasterImageFormatEditorUC EmbeddedImageFormatEditorUC;
		private NCheckBox EmbedImagesInSvgCheckBox;
		private System.ComponentModel.Container components = null;


		#endregion

		#region Construction

		public NSvgImageFormatEditorUC()
		{
			InitializeComponent();

            // Fills every tab from a default format so the controls start out consistent.
            Style = new NSvgImageFormat();
        }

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

		#region Public Properties

		[ 
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		override public INAttribute Style
		{
			get 
			{
				NSvgImageFormat oStyle = new NSvgImageFormat();

				// General tab
				oStyle.Compress				= CompressCheckBox.Checked;
				oStyle.EnableInteractivity	= EnableInteractivityCheckBox.Checked;
				oStyle.AddSvgHeader			= AddSvgHeaderCheckBox.Checked;

				// Images tab
				oStyle.EmbedImagesInSvg		= EmbedImagesInSvgCheckBox.Checked;
				// The nested editor's own Style getter supplies the raster settings for embedded
				// images.
				oStyle.EmbeddedImageFormat  = (INRasterImageFormat)(NRasterImageFormat)EmbeddedImageFormatEditorUC.Style;

				// Attributes tab
				DataTable oDataTable = (DataTable)SvgAttributesDataGrid.DataSource;

				if(oDataTable != null )
				{
					oStyle.Attributes = new Hashtable();

					// A row with an empty name or value, or a name already added (Hashtable.Add
					// rejects duplicates), stops the loop and shows a message. Rows read before it
					// are kept and later rows are dropped; for example, rows (a,1), (empty,2),
					// (b,3) yield only a.
					try
					{
						foreach(DataRow oRow in oDataTable.Rows )
						{
							object[] oItemArray =  oRow.ItemArray;

							if ( oItemArray[0] == DBNull.Value || oItemArray[1] == DBNull.Value )
							{
								throw new Exception("You cannot have null values");
							}
							
							oStyle.Attributes.Add(oItemArray[0], oItemArray[1]);
						}
					}
					catch ( Exception e )
					{
						MessageBox.Show(e.Message);
					}
				}
				oStyle.CustomScript = CustomScriptTextBox.Text;

				return oStyle;
			}

			set 
			{
				// A null value throws, while a value of another type loads as a default SVG
				// format.
				if(value == null)
					throw new ArgumentNullException();

				NSvgImageFormat oStyle = value as NSvgImageFormat;

				if(oStyle == null)
				{
					oStyle = new NSvgImageFormat();
				}

				// General tab
				AddSvgHeaderCheckBox.Checked	 = oStyle.AddSvgHeader;
				EnableInteractivityCheckBox.Checked = oStyle.EnableInteractivity;
				CompressCheckBox.Checked = oStyle.Compress;

				// Images tab
				EmbedImagesInSvgCheckBox.Checked= oStyle.EmbedImagesInSvg;
				EmbeddedImageFormatEditorUC.Style		= (NRasterImageFormat)oStyle.EmbeddedImageFormat;
				// Set here as well as in the CheckedChanged handler, so the enabled state matches
				// even when assigning Checked raises no CheckedChanged.
				EmbeddedImageFormatEditorUC.Enabled		= oStyle.EmbedImagesInSvg;

				// Attributes tab
				DataTable oDataTable = new DataTable();
				
				oDataTable.Columns.Add("Attribute");
				oDataTable.Columns.Add("Value");

				// One array is reused for every row, since DataRowCollection.Add copies its values
				// into a new row.
				object[] oItem = new object[2];

				if(oStyle.Attributes != null)
				{
					foreach(string strKey in oStyle.Attributes.Keys)
					{
						oItem[0] = strKey;
						oItem[1] = oStyle.Attributes[strKey];
						oDataTable.Rows.Add(oItem );
					}
				}
				
				SvgAttributesDataGrid.DataSource = oDataTable;

				// Custom Script tab
				CustomScriptTextBox.Text = oStyle.CustomScript;
			}
		}

		#endregion

		#region Component Designer generated code
		private void InitializeComponent()
		{
			this.SvgImageFormatTabControl = new NTabControl();
			this.GeneralTabPage = new NTabPage();
			this.CompressCheckBox = new NCheckBox();
			this.AddSvgHeaderCheckBox = new NCheckBox();
			this.EnableInteractivityCheckBox = new NCheckBox();
			this.ImageTabPage = new NTabPage();
			this.EmbeddedImageFormatEditorUC = new NRasterImageFormatEditorUC();
			this.EmbedImagesInSvgCheckBox = new NCheckBox();
			this.AttributesTabPage = new NTabPage();
			this.SvgAttributesDataGrid = new System.Windows.Forms.DataGrid();
			this.CustomScriptTabPage = new NTabPage();
			this.CustomScriptTextBox = new NTextBox();
			this.SvgImageFormatTabControl.SuspendLayout();
			this.GeneralTabPage.SuspendLayout();
			this.ImageTabPage.SuspendLayout();
			this.AttributesTabPage.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.SvgAttributesDataGrid)).BeginInit();
			this.CustomScriptTabPage.SuspendLayout();
			this.SuspendLayout();
			// 
			// SvgImageFormatTabControl
			// 
			this.SvgImageFormatTabControl.Controls.Add(this.GeneralTabPage);
			this.SvgImageFormatTabControl.Controls.Add(this.ImageTabPage);
			this.SvgImageFormatTabControl.Controls.Add(this.AttributesTabPage);
			this.SvgImageFormatTabControl.Controls.Add(this.CustomScriptTabPage);
			this.SvgImageFormatTabControl.Location = new System.Drawing.Point(0, 0);
			this.SvgImageFormatTabControl.Name = "SvgImageFormatTabControl";
			this.SvgImageFormatTabControl.Selectable = true;
			this.SvgImageFormatTabControl.SelectedIndex = 0;
			this.SvgImageFormatTabControl.Size = new System.Drawing.Size(296, 168);
			this.SvgImageFormatTabControl.TabIndex = 0;
			// 
			// GeneralTabPage
			// 
			this.GeneralTabPage.Controls.Add(this.CompressCheckBox);
			this.GeneralTabPage.Controls.Add(this.AddSvgHeaderCheckBox);
			this.GeneralTabPage.Controls.Add(this.EnableInteractivityCheckBox);
			this.GeneralTabPage.Name = "GeneralTabPage";
			this.GeneralTabPage.TabIndex = 0;
			this.GeneralTabPage.Text = "General";
			// 
			// CompressCheckBox
			// 
			this.CompressCheckBox.Location = new System.Drawing.Point(8, 8);
			this.CompressCheckBox.Name = "CompressCheckBox";
			this.CompressCheckBox.Size = new System.Drawing.Size(160, 24);
			this.CompressCheckBox.TabIndex = 0;
			this.CompressCheckBox.Text = "Compress";
			// 
			// AddSvgHeaderCheckBox
			// 
			this.AddSvgHeaderCheckBox.Location = new System.Drawing.Point(8, 56);
			this.AddSvgHeaderCheckBox.Name = "AddSvgHeaderCheckBox";
			this.AddSvgHeaderCheckBox.Size = new System.Drawing.Size(160, 24);
			this.AddSvgHeaderCheckBox.TabIndex = 2;
			this.AddSvgHeaderCheckBox.Text = "Add Svg header ";
			// 
			// EnableInteractivityCheckBox
			// 
			this.EnableInteractivityCheckBox.Location = new System.Drawing.Point(8, 32);
			this.EnableInteractivityCheckBox.Name = "EnableInteractivityCheckBox";
			this.EnableInteractivityCheckBox.Size = new System.Drawing.Size(160, 24);
			this.EnableInteractivityCheckBox.TabIndex = 1;
			this.EnableInteractivityCheckBox.Text = "Enable interactivity";
			// 
			// ImageTabPage
			// 
			this.ImageTabPage.Controls.Add(this.EmbeddedImageFormatEditorUC);
			this.ImageTabPage.Controls.Add(this.EmbedImagesInSvgCheckBox);
			this.ImageTabPage.Name = "ImageTabPage";
			this.ImageTabPage.TabIndex = 1;
			this.ImageTabPage.Text = "Embedded images";
			// 
			// EmbeddedImageFormatEditorUC
			// 
			this.EmbeddedImageFormatEditorUC.Location = new System.Drawing.Point(8, 32);
			this.EmbeddedImageFormatEditorUC.Name = "EmbeddedImageFormatEditorUC";
			this.EmbeddedImageFormatEditorUC.Size = new System.Drawing.Size(272, 80);
			this.EmbeddedImageFormatEditorUC.TabIndex = 1;
			// 
			// EmbedImagesInSvgCheckBox
			// 
			this.EmbedImagesInSvgCheckBox.Location = new System.Drawing.Point(8, 8);
			this.EmbedImagesInSvgCheckBox.Name = "EmbedImagesInSvgCheckBox";
			this.EmbedImagesInSvgCheckBox.Size = new System.Drawing.Size(144, 24);
			this.EmbedImagesInSvgCheckBox.TabIndex = 0;
			this.EmbedImagesInSvgCheckBox.Text = "Embed images in Svg";
			this.EmbedImagesInSvgCheckBox.CheckedChanged += new System.EventHandler(this.EmbedImagesInSvgCheckBox_CheckedChanged);
			// 
			// AttributesTabPage
			// 
			this.AttributesTabPage.Controls.Add(this.SvgAttributesDataGrid);
			this.AttributesTabPage.Name = "AttributesTabPage";
			this.AttributesTabPage.TabIndex = 2;
			this.AttributesTabPage.Text = "Attributes";
			// 
			// SvgAttributesDataGrid
			// 
			this.SvgAttributesDataGrid.DataMember = "";
			this.SvgAttributesDataGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText;
			this.SvgAttributesDataGrid.Location = new System.Drawing.Point(0, 0);
			this.SvgAttributesDataGrid.Name = "SvgAttributesDataGrid";
			this.SvgAttributesDataGrid.Size = new System.Drawing.Size(288, 136);
			this.SvgAttributesDataGrid.TabIndex = 0;
			// 
			// CustomScriptTabPage
			// 
			this.CustomScriptTabPage.Controls.Add(this.CustomScriptTextBox);
			this.CustomScriptTabPage.Name = "CustomScriptTabPage";
			this.CustomScriptTabPage.TabIndex = 3;
			this.CustomScriptTabPage.Text = "Custom script";
			// 
			// CustomScriptTextBox
			// 
			this.CustomScriptTextBox.ErrorMessage = null;
			this.CustomScriptTextBox.Location = new System.Drawing.Point(0, 0);
			this.CustomScriptTextBox.Multiline = true;
			this.CustomScriptTextBox.Name = "CustomScriptTextBox";
			this.CustomScriptTextBox.Size = new System.Drawing.Size(288, 136);
			this.CustomScriptTextBox.TabIndex = 0;
			this.CustomScriptTextBox.Text = "";
			// 
			// NSvgImageFormatEditorUC
			// 
			this.Controls.Add(this.SvgImageFormatTabControl);
			this.Name = "NSvgImageFormatEditorUC";
			this.Size = new System.Drawing.Size(296, 168);
			this.Load += new System.EventHandler(this.OnSvgImageFormatEditorUCLoad);
			this.SvgImageFormatTabControl.ResumeLayout(false);
			this.GeneralTabPage.ResumeLayout(false);
			this.ImageTabPage.ResumeLayout(false);
			this.AttributesTabPage.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.SvgAttributesDataGrid)).EndInit();
			this.CustomScriptTabPage.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		#region Event Handling
		private void EmbedImagesInSvgCheckBox_CheckedChanged(object sender, System.EventArgs e)
		{
			EmbeddedImageFormatEditorUC.Enabled = EmbedImagesInSvgCheckBox.Checked;
		}
		private void OnSvgImageFormatEditorUCLoad(object sender, EventArgs e)
		{
			// init palette
			NUIManager.ApplyPalette(this);
		}
		#endregion
	}
}
