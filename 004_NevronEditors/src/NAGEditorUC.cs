/*
 * Provides two WinForms editors: a fixed-size dialog for a material style's ambient, diffuse,
 * specular and emissive colours plus shininess, and a user control that previews an advanced
 * gradient fill and lets the user select and drag its points. The dialog's MaterialStyle property
 * copies values between its controls and a style object, and OK sets DialogResult.OK before
 * closing. The control renders the gradient once into a cached 128x128 bitmap, stretches it into
 * the square between two rulers, and draws a marker over each point. Mouse down picks a point by
 * searching outward from the click, and mouse move writes the dragged position back in percent
 * coordinates and rebuilds the preview. The ruler positions are set in Load, and
 * AdvancedGradientDescription must be assigned before the user clicks, because the mouse handlers
 * use it without a null check.
 */
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using MaterialStyle = Nevron.GraphicsCore.NMaterialStyle;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NMaterialStyleEditor.
	/// </summary>
	public class NMaterialStyleEditor : NForm
	{
		public NMaterialStyleEditor()
		{
			InitializeComponent();

			this.Sizable = false;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowCaptionImage = false;
		}
		#region Properties
		/// <summary>
		/// The getter builds a new style on every call from the current control values, so editing
		/// the returned object does not change the dialog. The setter copies the other way and
		/// needs a non-null value.
		/// </summary>
		public MaterialStyle MaterialStyle
		{
			get
			{
				MaterialStyle style = new MaterialStyle();
				style.Ambient.Color = AmbientColorButton.Color;
				style.Diffuse.Color = DiffuseColorButton.Color;
				style.Specular.Color = SpecularColorButton.Color;
				style.Emissive.Color = EmissiveColorButton.Color;
				// The numeric box holds a decimal, and the designer caps it at 128.
				style.Shininess = (float)ShininessNumericUpDown.Value;
				return style;
			}
			set
			{
				AmbientColorButton.Color = value.Ambient.Color;
				DiffuseColorButton.Color = value.Diffuse.Color;
				SpecularColorButton.Color = value.Specular.Color;
				EmissiveColorButton.Color = value.Emissive.Color;
				ShininessNumericUpDown.Value = (decimal)value.Shininess;
			}
		}
		#endregion

		#region Form Clean Up Code
		protected override void Dispose(bool disposing)
		{
			if(disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		#endregion

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.ShininessNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.label8 = new System.Windows.Forms.Label();
			this.AmbientColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.DiffuseColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.SpecularColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.EmissiveColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.OKButton = new Nevron.UI.WinForm.Controls.NButton();
			this.CloseButton = new Nevron.UI.WinForm.Controls.NButton();
			((System.ComponentModel.ISupportInitialize)(this.ShininessNumericUpDown)).BeginInit();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 15);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(56, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Ambient:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 47);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(56, 16);
			this.label2.TabIndex = 2;
			this.label2.Text = "Diffuse:";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(8, 79);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(56, 16);
			this.label3.TabIndex = 4;
			this.label3.Text = "Specular:";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(8, 111);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(56, 16);
			this.label4.TabIndex = 6;
			this.label4.Text = "Emissive:";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// ShininessNumericUpDown
			// 
			this.ShininessNumericUpDown.Location = new System.Drawing.Point(104, 136);
			this.ShininessNumericUpDown.Maximum = new decimal(new int[] {
															128,
															0,
															0,
															0});
			this.ShininessNumericUpDown.Name = "ShininessNumericUpDown";
			this.ShininessNumericUpDown.Size = new System.Drawing.Size(62, 22);
			this.ShininessNumericUpDown.TabIndex = 9;
			// 
			// label8
			// 
			this.label8.Location = new System.Drawing.Point(8, 138);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(58, 18);
			this.label8.TabIndex = 8;
			this.label8.Text = "Shininess:";
			this.label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// AmbientColorButton
			// 
			this.AmbientColorButton.ArrowClickOptions = false;
			this.AmbientColorButton.ArrowWidth = 14;
			this.AmbientColorButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.AmbientColorButton.Location = new System.Drawing.Point(104, 8);
			this.AmbientColorButton.Name = "AmbientColorButton";
			this.AmbientColorButton.Size = new System.Drawing.Size(112, 23);
			this.AmbientColorButton.TabIndex = 1;
			// 
			// DiffuseColorButton
			// 
			this.DiffuseColorButton.ArrowClickOptions = false;
			this.DiffuseColorButton.ArrowWidth = 14;
			this.DiffuseColorButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.DiffuseColorButton.Location = new System.Drawing.Point(104, 40);
			this.DiffuseColorButton.Name = "DiffuseColorButton";
			this.DiffuseColorButton.Size = new System.Drawing.Size(112, 23);
			this.DiffuseColorButton.TabIndex = 3;
			// 
			// SpecularColorButton
			// 
			this.SpecularColorButton.ArrowClickOptions = false;
			this.SpecularColorButton.ArrowWidth = 14;
			this.SpecularColorButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.SpecularColorButton.Location = new System.Drawing.Point(104, 72);
			this.SpecularColorButton.Name = "SpecularColorButton";
			this.SpecularColorButton.Size = new System.Drawing.Size(112, 23);
			this.SpecularColorButton.TabIndex = 5;
			// 
			// EmissiveColorButton
			// 
			this.EmissiveColorButton.ArrowClickOptions = false;
			this.EmissiveColorButton.ArrowWidth = 14;
			this.EmissiveColorButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.EmissiveColorButton.Location = new System.Drawing.Point(104, 104);
			this.EmissiveColorButton.Name = "EmissiveColorButton";
			this.EmissiveColorButton.Size = new System.Drawing.Size(112, 23);
			this.EmissiveColorButton.TabIndex = 7;
			// 
			// OKButton
			// 
			this.OKButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.OKButton.Location = new System.Drawing.Point(64, 177);
			this.OKButton.Name = "OKButton";
			this.OKButton.TabIndex = 10;
			this.OKButton.Text = "OK";
			this.OKButton.Click += new System.EventHandler(this.OKButton_Click);
			// 
			// CloseButton
			// 
			this.CloseButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.CloseButton.Location = new System.Drawing.Point(144, 176);
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.Size = new System.Drawing.Size(75, 24);
			this.CloseButton.TabIndex = 11;
			this.CloseButton.Text = "Cancel";
			this.CloseButton.Click += new System.EventHandler(this.CloseButton_Click);
			// 
			// NMaterialStyleEditor
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(226, 207);
			this.Controls.Add(this.CloseButton);
			this.Controls.Add(this.OKButton);
			this.Controls.Add(this.EmissiveColorButton);
			this.Controls.Add(this.SpecularColorButton);
			this.Controls.Add(this.DiffuseColorButton);
			this.Controls.Add(this.AmbientColorButton);
			this.Controls.Add(this.ShininessNumericUpDown);
			this.Controls.Add(this.label8);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NMaterialStyleEditor";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Material Style Editor";
			this.Load += new System.EventHandler(this.NMaterialStyleEditor_Load);
			((System.ComponentModel.ISupportInitialize)(this.ShininessNumericUpDown)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		#region Implementation

		/// <summary>
		/// Closing with DialogResult.OK tells a ShowDialog caller to read MaterialStyle afterwards.
		/// </summary>
		private void OKButton_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		/// <summary>
		/// Close alone leaves a modal dialog's result as Cancel, so the caller discards the edits.
		/// </summary>
		private void CloseButton_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void NMaterialStyleEditor_Load(object sender, System.EventArgs e)
		{
			NUIManager.ApplyPalette(this);
			// Assigned at load so that pressing Escape acts like the Cancel button.
			this.CancelButton = this.CloseButton;		
		}
		#endregion

		#region Fields

		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		private Nevron.UI.WinForm.Controls.NNumericUpDown ShininessNumericUpDown;
		private System.Windows.Forms.Label label8;
		private Nevron.UI.WinForm.Controls.NButton OKButton;
		private Nevron.UI.WinForm.Controls.NColorButton AmbientColorButton;
		private Nevron.UI.WinForm.Controls.NColorButton DiffuseColorButton;
		private Nevron.UI.WinForm.Controls.NColorButton SpecularColorButton;
		private Nevron.UI.WinForm.Controls.NColorButton EmissiveColorButton;
		private Nevron.UI.WinForm.Controls.NButton CloseButton;
		#endregion

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
	}

	/// <summary>
	/// Summary description for NAGEditorUC.
	/// </summary>
	[System.ComponentModel.ToolboxItem(false)]
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public class NAGEditorUC : System.Windows.Forms.UserControl
	{
		public NAGEditorUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// Add any constructor code after InitializeComponent call
			m_HorzRuler = new NRuler();
			m_VertRuler = new NRuler();
			m_bDraggingPoint = false;
			// The markers are 3 px half-width squares, and the cached preview bitmap is 128 px on
			// each side.
			m_nHotSpotArea = 3;
			m_nRenderSize = 128;

			// Both rulers span 0..100, the same percent range that point coordinates use.
			m_HorzRuler.MinValue = 0;
			m_HorzRuler.MaxValue = 100;
			m_HorzRuler.Horz = true;

			m_VertRuler.MinValue = 0;
			m_VertRuler.MaxValue = 100;
			m_VertRuler.Horz = false;
		}

		#region Properties

		/// <summary>
		/// The setter does not check range. Readers should go through ActivePoint, which does.
		/// </summary>
		public int ActivePointIndex
		{
			get{return m_nActivePointIndex;}
			set{m_nActivePointIndex = value;}
		}

		public NAdvancedGradientPoint ActivePoint
		{
			get
			{
				// Returns null for an out-of-range index, for example -1 after the last point is
				// deleted.
				if(m_nActivePointIndex >= 0 && m_nActivePointIndex < m_GradientDescription.Points.Count)
					return (NAdvancedGradientPoint)m_GradientDescription.Points[m_nActivePointIndex];
				else
					return null;
			}
		}

		public NAdvancedGradientFillStyle AdvancedGradientDescription
		{
			get{return m_GradientDescription;}
			// Assigning here neither clears the cached bitmap nor repaints, so call UpdatePreview
			// afterwards.
			set{m_GradientDescription = value;}			
		}
	
		#endregion

		#region Operations

		public void AddPoint()
		{
			// New points start white at the centre (50, 50).
			m_GradientDescription.Points.Add(new NAdvancedGradientPoint(Color.White, 50, 50, 0, 50, default(AGPointShape)));
			// The new point becomes the active one, and GradientChanged is not raised.
			m_nActivePointIndex = m_GradientDescription.Points.Count - 1;
			UpdatePreview();
		}

		public void DeletePoint(int nIndex)
		{
			// An out-of-range index is ignored silently.
			if(nIndex < 0 || nIndex >= m_GradientDescription.Points.Count)return;
			m_GradientDescription.Points.RemoveAt(nIndex);
			// This keeps the same point active when an earlier point is removed. With three points
			// and active index 2, deleting 0 gives index 1. Deleting the active point itself moves
			// the selection to the previous point.
			if(m_nActivePointIndex >= nIndex)
				m_nActivePointIndex --;

			// Deleting index 0 while it is active gives -1, which wraps to the last point, or
			// stays -1 if the list is now empty.
			if(m_nActivePointIndex < 0)
				m_nActivePointIndex = m_GradientDescription.Points.Count - 1;
			UpdatePreview();
		}

		#endregion

		#region Events

		/// <summary>
		/// Raised when a point is selected by click and on each drag step.
		/// </summary>
		public event EventHandler GradientChanged;

		#endregion

		#region Clean Up Code

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#endregion

		#region Implementation

		protected void OnGradientChanged()
		{
			if(GradientChanged != null)
				GradientChanged(this, new EventArgs());
		}

		public void UpdatePreview()
		{
			// The bitmap must be dropped first, or OnPaint would redraw the stale cached image.
			ClearCachedBitmap();
			OnPaint(null);
		}

		protected void ClearCachedBitmap()
		{
			if(m_CachedBitmap != null)
			{
				m_CachedBitmap.Dispose();
				m_CachedBitmap = null;
			}
		}

		/// <summary>
		/// A null graphics means draw straight onto the window through a Graphics created here and
		/// disposed at the end. The Paint handler passes its own graphics instead.
		/// </summary>
		protected void OnPaint(System.Drawing.Graphics graphics)
		{
			if(m_GradientDescription == null)return;

			Graphics g_Graphics;

			if(Equals(graphics, null))
				g_Graphics = Graphics.FromHwnd(this.Handle);
			else
				g_Graphics  = graphics;

			// The bitmap is built lazily and reused until ClearCachedBitmap drops it.
			if(Equals(m_CachedBitmap, null))
			{
				m_CachedBitmap = m_GradientDescription.GetBitmap(new NSize(m_nRenderSize, m_nRenderSize), PixelFormat.Format32bppArgb);
			}

			// The 128x128 source is stretched to fill the paint area.
			g_Graphics.DrawImage(m_CachedBitmap, this.GetPaintArea(), 0, 0, m_nRenderSize, m_nRenderSize, GraphicsUnit.Pixel);

			// Draw points
			for(int i = 0; i < m_GradientDescription.Points.Count; i ++)
			{
				NAdvancedGradientPoint point = (NAdvancedGradientPoint)m_GradientDescription.Points[i];
				// Point coordinates are truncated to whole percents before mapping.
				Point ptPointMapped = GetPaintPoint(new Point((int)point.X, (int)point.Y));
				Color color = GetTrackColorFromPoint(m_GradientDescription.BackgroundColor, point);
				Pen pen = new Pen(color, 1);

				pen.ResetTransform();
				// Each marker is a square 2 * 3 = 6 px wide, centred on the point.
				g_Graphics.DrawRectangle(pen, 
					ptPointMapped.X - m_nHotSpotArea, 
					ptPointMapped.Y - m_nHotSpotArea, 
					m_nHotSpotArea * 2, 
					m_nHotSpotArea * 2);

				// The active point also gets a cross whose arms reach 2 px from the centre.
				if(m_nActivePointIndex == i)
				{
					g_Graphics.DrawLine(pen, ptPointMapped.X, ptPointMapped.Y - (m_nHotSpotArea - 1), ptPointMapped.X, ptPointMapped.Y + (m_nHotSpotArea - 1));
					g_Graphics.DrawLine(pen, ptPointMapped.X - (m_nHotSpotArea - 1), ptPointMapped.Y, ptPointMapped.X + (m_nHotSpotArea - 1), ptPointMapped.Y);
				}
				pen.Dispose();
			}

			m_HorzRuler.OnPaint(g_Graphics);
			m_VertRuler.OnPaint(g_Graphics);
			
			// Draw border
			Draw3DFrame(g_Graphics, 
				new Rectangle(0, 0, this.Width, this.Height), 
				Color.FromKnownColor(KnownColor.ControlDark), 
				Color.FromKnownColor(KnownColor.ControlLightLight));
			// Only a Graphics created in this method is disposed here.
			if(Equals(graphics, null))g_Graphics.Dispose();
		}

		protected Color GetTrackColorFromPoint(Color backgroundColor, NAdvancedGradientPoint advancedGradientPoint)
		{
			double dd;
			// Points with intensity below 5 contribute little colour, so the contrast is judged
			// against the background instead.
			if(advancedGradientPoint.Intensity < 5)
				dd = backgroundColor.R * backgroundColor.R + backgroundColor.G * backgroundColor.G + backgroundColor.B * backgroundColor.B;
			else
				dd = advancedGradientPoint.Color.R * advancedGradientPoint.Color.R + advancedGradientPoint.Color.G * advancedGradientPoint.Color.G + advancedGradientPoint.Color.B * advancedGradientPoint.Color.B;
				
			// The squared RGB length is compared with 3*128² = 49152. White (195075) gets a black
			// marker. Mid grey 128,128,128 gives exactly 49152, which is not greater, so it gets
			// white.
			if(dd > 3.0d * 128 * 128)return Color.Black;

			return Color.White;
		}

		/// <summary>
		/// The first colour draws the top and left edges and the second the bottom and right.
		/// OnPaint passes ControlDark first, so the frame is darker on top and left.
		/// </summary>
		protected void Draw3DFrame(Graphics graphics, Rectangle rect, Color colorLight, Color colorDark)
		{
			Pen penLight = new Pen(colorLight, 1);
			Pen penDark = new Pen(colorDark, 1);

			graphics.DrawLine(penLight, rect.Left, rect.Top, rect.Right - 1, rect.Top);
			graphics.DrawLine(penLight, rect.Left, rect.Top, rect.Left, rect.Bottom - 1);

			graphics.DrawLine(penDark, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1);
			graphics.DrawLine(penDark, rect.Left, rect.Bottom - 1, rect.Right, rect.Bottom - 1);

			penLight.Dispose();
			penDark.Dispose();
		}

		protected Rectangle GetPaintArea()
		{
			// Left and width come from the horizontal ruler, top and height from the vertical one.
			// With the default 288x288 client this is (11, 11, 276, 276).
			Rectangle rcPaintArea = this.m_HorzRuler.Position;
			return new Rectangle(rcPaintArea.Left, this.m_VertRuler.Position.Top, this.m_HorzRuler.Position.Width, this.m_VertRuler.Position.Height);
		}

		protected Point GetPaintPoint(Point ptPercentPoint)
		{
			Rectangle rcPaintArea = GetPaintArea();
			// Before Load positions the rulers the area is empty, so everything maps to (0, 0).
			if(Equals(rcPaintArea.Width, 0) || Equals(rcPaintArea.Height, 0))
				return new Point(0, 0);
			// The value is rounded to the nearest pixel. For 50% of width 276: 138 + 0.5 gives
			// 138, and adding the left edge 11 gives x = 149.
			int nX = (int)(ptPercentPoint.X * rcPaintArea.Width / 100f + 0.5f);
			int nY = (int)(ptPercentPoint.Y * rcPaintArea.Height / 100f + 0.5f);
			return new Point(rcPaintArea.Left + nX, rcPaintArea.Top + nY);
		}
		
		protected Point GetPercentPoint(Point ptMouse)
		{
			Rectangle rcPaintArea = GetPaintArea();
			if(Equals(rcPaintArea.Width, 0) || Equals(rcPaintArea.Height, 0))
				return new Point(0, 0);

			ptMouse.X = ptMouse.X - rcPaintArea.Left;
			ptMouse.Y = ptMouse.Y - rcPaintArea.Top;

			// Integer division truncates, so x = 149 maps back to (149-11)*100/276 = 50. The
			// result is then clamped to 0..100, which lets drags beyond the preview pin the point
			// to its edge.
			int nX = ptMouse.X * 100 / rcPaintArea.Width;
			int nY = ptMouse.Y * 100 / rcPaintArea.Height;
			if(nX < 0)nX = 0; 
			if(nX > 100)nX = 100;
			if(nY < 0)nY = 0; 
			if(nY > 100)nY = 100;

			return new Point(nX, nY);
		}

		#endregion

		#region Event Handlers

		private void NAGEditorUC_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			Rectangle rcPaintArea = GetPaintArea();

			Point ptMouse = GetPercentPoint(new Point(e.X, e.Y));
			m_bDraggingPoint = false;

			// The search square grows from 0 to k = 3*128/100+1 = 4 percent units, and the first
			// point found wins. Rectangle.Contains excludes the right and bottom edges, so size 0
			// matches nothing and size 1 covers offsets -1..0. Setting nDilate to k and then
			// breaking ends the outer loop too.
			for(int k = m_nHotSpotArea * m_nRenderSize / 100 + 1, nDilate = 0; nDilate <= k; nDilate ++)
			{
				Rectangle rcHotSpot = new Rectangle(ptMouse.X - nDilate, ptMouse.Y - nDilate, nDilate * 2, nDilate * 2);

				for(int i = 0; i < m_GradientDescription.Points.Count; i ++)
				{
					NAdvancedGradientPoint point = (NAdvancedGradientPoint)m_GradientDescription.Points[i];
					if(rcHotSpot.Contains(new Point((int)point.X, (int)point.Y)))
					{
						nDilate = k;
						m_nActivePointIndex = i;
						m_bDraggingPoint = true;
						// Capture keeps mouse moves and the mouse up coming to this control while
						// dragging outside it.
						Capture = true;
						OnPaint(null);
						OnGradientChanged();
						break;
					}				
				}
			}
		}

		private void NAGEditorUC_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// The rulers track the mouse in their own coordinates, relative to their left and top
			// edges.
			int nx = e.X - m_HorzRuler.Position.Left;
			int ny = e.Y - m_VertRuler.Position.Top;
			m_HorzRuler.SetMouseTrack(nx);
			m_VertRuler.SetMouseTrack(ny);

			if(m_bDraggingPoint)
			{
				// Each drag step rebuilds the whole bitmap through UpdatePreview.
				Point ptMouse = GetPercentPoint(new Point(e.X, e.Y));
				((NAdvancedGradientPoint)m_GradientDescription.Points[m_nActivePointIndex]).X = ptMouse.X;
				((NAdvancedGradientPoint)m_GradientDescription.Points[m_nActivePointIndex]).Y = ptMouse.Y;
				OnGradientChanged();
				UpdatePreview();
			}
			else
			{
				// Without a drag, only the rulers are redrawn to move their mouse tracks.
				Graphics g_Graphics = Graphics.FromHwnd(this.Handle);
				m_HorzRuler.OnPaint(g_Graphics);
				m_VertRuler.OnPaint(g_Graphics);
				g_Graphics.Dispose();
			}
		}

		private void NAGEditorUC_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(m_bDraggingPoint)
			{
				// Released only if MouseDown took it.
				Capture = false;
			}
			m_bDraggingPoint = false;
		}

		private void NAGEditorUC_MouseLeave(object sender, System.EventArgs e)
		{
		
		}

		private void NAGEditorUC_MouseEnter(object sender, System.EventArgs e)
		{
			
		}

		private void NAGEditorUC_Load(object sender, System.EventArgs e)
		{
			int nBorder = 1;
			// The rulers are 10 px thick, inset by a 1 px border, and sit along the top and left
			// edges. GetPaintArea depends on these positions.
			m_HorzRuler.Position = new Rectangle(10 + nBorder, nBorder, this.ClientRectangle.Width - 10 - nBorder * 2, 10);
			m_VertRuler.Position = new Rectangle(nBorder, 10 + nBorder, 10, this.ClientRectangle.Height - 10 - nBorder * 2);	
		}

		private void NAGEditorUC_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			OnPaint(e.Graphics);
		}
		#endregion

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.SuspendLayout();
			// 
			// NAGEditorUC
			// 
			this.Controls.AddRange(new System.Windows.Forms.Control[]
										{
										});
			this.Name = "NAGEditorUC";
			this.Size = new System.Drawing.Size(288, 288);
			this.Load += new System.EventHandler(this.NAGEditorUC_Load);
			this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.NAGEditorUC_MouseUp);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.NAGEditorUC_Paint);
			this.MouseEnter += new System.EventHandler(this.NAGEditorUC_MouseEnter);
			this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.NAGEditorUC_MouseMove);
			this.MouseLeave += new System.EventHandler(this.NAGEditorUC_MouseLeave);
			this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.NAGEditorUC_MouseDown);
			this.ResumeLayout(false);
		}
		#endregion

		#region Private fields

		private NRuler m_HorzRuler = null;
		private NRuler m_VertRuler = null;
		/// <summary>
		/// Owned by this control and disposed in ClearCachedBitmap.
		/// </summary>
		private Bitmap m_CachedBitmap = null;

		protected bool m_bDraggingPoint = false;
		/// <summary>
		/// Defaults to 0, so the first point starts active.
		/// </summary>
		protected int m_nActivePointIndex;
		protected int m_nHotSpotArea = 3;
		protected int m_nRenderSize = 128;
		protected NAdvancedGradientFillStyle m_GradientDescription = null;
		#endregion

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
	}
}
