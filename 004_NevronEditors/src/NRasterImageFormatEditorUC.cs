/*
 * Edits a raster image format with two combo boxes, one for the file format and one for bits per
 * pixel, plus a quality box that is enabled only for JPEG. The Style setter maps a format object
 * onto the controls. The getter builds a new format object from the controls, so reading Style
 * never returns the object that was set. The combo indices are hard-wired in both directions and
 * must stay in step with the order in which the constructor adds the items.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Imaging;

using Nevron.GraphicsCore;
using Nevron.Dom;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	public class NRasterImageFormatEditorUC : NStyleEditorUC
	{
		#region Constructor
		
		public NRasterImageFormatEditorUC()
		{
			InitializeComponent();

			// fill the image formats combo box
			this.ImageFormatComboBox.Items.Add("Bitmap");
			this.ImageFormatComboBox.Items.Add("PNG");
			this.ImageFormatComboBox.Items.Add("JPEG");
			this.ImageFormatComboBox.Items.Add("GIF");
			this.ImageFormatComboBox.Items.Add("TIFF");

			// fill the bits per pixel
			this.BitsPerPixelComboBox.Items.Add("16");
			this.BitsPerPixelComboBox.Items.Add("24");
			this.BitsPerPixelComboBox.Items.Add("32");

			// set the image format
			this.Style = new NPngImageFormat(); 
		}
		#endregion

		#region Public Properties
		[DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
			set
			{
				if(value == null)
				{
					// Null is rejected, while any other attribute that is not a raster format is
					// shown as a default bitmap format.
					throw new ArgumentNullException();
				}
				
				NRasterImageFormat rasterImageFormat = value as NRasterImageFormat;

				// if the value is not a NRasterImageFormat object, fall back to NBitmapImageFormat
				if(rasterImageFormat == null)
				{
					rasterImageFormat = new NBitmapImageFormat();
				}
				
				// get the image format
				ImageFormat imageFormat = rasterImageFormat.GetImageFormat();

				// set the image format combo box index
				if(imageFormat == ImageFormat.Bmp)
				{
					this.ImageFormatComboBox.SelectedIndex = 0;
				}
				else if(imageFormat == ImageFormat.Png)
				{
					this.ImageFormatComboBox.SelectedIndex = 1;
				}
				else if(imageFormat == ImageFormat.Jpeg)
				{
					this.ImageFormatComboBox.SelectedIndex = 2;
				}
				else if(imageFormat == ImageFormat.Gif)
				{
					this.ImageFormatComboBox.SelectedIndex = 3;
				}
				else if(imageFormat == ImageFormat.Tiff)
				{
					this.ImageFormatComboBox.SelectedIndex = 4;
				}
				else
				{
					// Any other format selects PNG, which is also the getter's fallback when
					// nothing is selected.
					this.ImageFormatComboBox.SelectedIndex = 1;
				}

				// get the bpp and set the bits per pixel
				int bpp = NRasterImageFormat.GetPixelFormatBpp(rasterImageFormat.PixelFormat);
					
				// For example, a 24 bpp JPEG format selects format index 2 and depth index 1, and
				// then fills the quality box below.
				switch (bpp)
				{
					case 16:
						this.BitsPerPixelComboBox.SelectedIndex = 0;
						break;
					case 24:
						this.BitsPerPixelComboBox.SelectedIndex = 1;
						break;
					case 32:
						this.BitsPerPixelComboBox.SelectedIndex = 2;
						break;
					default:
						this.BitsPerPixelComboBox.SelectedIndex = 2;
						break;
				}
				
				// if this is a jpeg image format set the quality also
				NJpegImageFormat jpegImageFormat = rasterImageFormat as NJpegImageFormat;
				
				if(jpegImageFormat != null)
				{
					// Quality is loaded only from a JPEG format; for any other format the box
					// keeps its previous value.
					QualityNumericUpDown.Value = (decimal)jpegImageFormat.Quality;
				}
			}
			get
			{
				NRasterImageFormat rasterImageFormat;

				// An index of -1 (no selection), or any index above 4, falls through to the PNG
				// default.
				int selectedIndex = ImageFormatComboBox.SelectedIndex;
				
				switch(selectedIndex)
				{
					case 0 :
						rasterImageFormat = new NBitmapImageFormat();
						break;

					case 1 :
						rasterImageFormat = new NPngImageFormat();
						break;

					case 2 :
						rasterImageFormat = new NJpegImageFormat();
						break;

					case 3 :
						rasterImageFormat = new NGifImageFormat();
						break;
						
					case 4 :
						rasterImageFormat = new NTiffImageFormat();
						break;
						
					default :
						rasterImageFormat = new NPngImageFormat();
						break;
				}

				// set the pixel format
				switch(BitsPerPixelComboBox.SelectedIndex)
				{
					// When no depth is selected, none of these cases runs and the new object keeps
					// the pixel format its constructor gave it.
					case 0:
						rasterImageFormat.PixelFormat = PixelFormat.Format16bppRgb565;
						break;
					case 1:
						rasterImageFormat.PixelFormat = PixelFormat.Format24bppRgb;
						break;
					case 2:
						rasterImageFormat.PixelFormat = PixelFormat.Format32bppArgb;
						break;
				}

				// if it is a JpegImageFormat set the Quality also
				NJpegImageFormat jpegImageFormat = rasterImageFormat as NJpegImageFormat;

				if(jpegImageFormat != null)
				{
					// The decimal value of the quality box is truncated to an int.
					jpegImageFormat.Quality = (int)QualityNumericUpDown.Value;
				}

				return rasterImageFormat;

			}
		}
		#endregion

		#region Protected Overrides

		// Clean up any resources being used.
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

		#endregion

		#region Component Designed Generated Code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.label4 = new System.Windows.Forms.Label();
			this.BitsPerPixelComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
			this.label1 = new System.Windows.Forms.Label();
			this.QualityNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.label5 = new System.Windows.Forms.Label();
			this.ImageFormatComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
			((System.ComponentModel.ISupportInitialize)(this.QualityNumericUpDown)).BeginInit();
			this.SuspendLayout();
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(0, 8);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(77, 17);
			this.label4.TabIndex = 0;
			this.label4.Text = "Raster format:";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// BitsPerPixelComboBox
			// 
			this.BitsPerPixelComboBox.Location = new System.Drawing.Point(88, 32);
			this.BitsPerPixelComboBox.Name = "BitsPerPixelComboBox";
			this.BitsPerPixelComboBox.Size = new System.Drawing.Size(128, 21);
			this.BitsPerPixelComboBox.TabIndex = 3;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(0, 32);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(77, 17);
			this.label1.TabIndex = 2;
			this.label1.Text = "Bits per pixel:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// QualityNumericUpDown
			// 
			this.QualityNumericUpDown.Location = new System.Drawing.Point(88, 56);
			this.QualityNumericUpDown.Name = "QualityNumericUpDown";
			this.QualityNumericUpDown.Size = new System.Drawing.Size(56, 20);
			this.QualityNumericUpDown.TabIndex = 5;
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(0, 56);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(84, 17);
			this.label5.TabIndex = 4;
			this.label5.Text = "Quality (JPEG):";
			this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// ImageFormatComboBox
			// 
			this.ImageFormatComboBox.Location = new System.Drawing.Point(88, 8);
			this.ImageFormatComboBox.Name = "ImageFormatComboBox";
			this.ImageFormatComboBox.Size = new System.Drawing.Size(128, 21);
			this.ImageFormatComboBox.TabIndex = 1;
			this.ImageFormatComboBox.SelectedIndexChanged += new System.EventHandler(this.OnImageFormatSelectedIndexChanged);
			// 
			// NRasterImageFormatEditorUC
			// 
			this.Controls.Add(this.label4);
			this.Controls.Add(this.BitsPerPixelComboBox);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.QualityNumericUpDown);
			this.Controls.Add(this.label5);
			this.Controls.Add(this.ImageFormatComboBox);
			this.Name = "NRasterImageFormatEditorUC";
			this.Size = new System.Drawing.Size(224, 80);
			this.Load += new System.EventHandler(this.OnImageFormatEditorLoad);
			((System.ComponentModel.ISupportInitialize)(this.QualityNumericUpDown)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		#region Event Handlers
		// image format selectged index changed
		private void OnImageFormatSelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Index 2 is JPEG, the only format that uses quality. Each format change, including
			// the one caused by the constructor's initial Style assignment, is passed on through
			// the base OnStyleChanged.
			QualityNumericUpDown.Enabled = (ImageFormatComboBox.SelectedIndex == 2);
			
			// raise style changed
			this.OnStyleChanged(sender, e);

		}
		private void OnImageFormatEditorLoad(object sender, System.EventArgs e)
		{
			// Applies the NUIManager palette to this control when it loads.
			NUIManager.ApplyPalette(this);
		}
		#endregion
		
		#region Fields
		private System.Windows.Forms.Label label4;
		private Nevron.UI.WinForm.Controls.NNumericUpDown QualityNumericUpDown;
		private System.Windows.Forms.Label label5;
		private Nevron.UI.WinForm.Controls.NComboBox ImageFormatComboBox;
		private Nevron.UI.WinForm.Controls.NComboBox BitsPerPixelComboBox;
		private System.Windows.Forms.Label label1;
		// Required designer variable.
		private System.ComponentModel.Container components = null;
		#endregion
	}
}
