/*
 * Renders previews of styles and hosts WinForms editors for several style types.
 * NStylePreviewRenderer paints a checkerboard background, sizes a shape inside margins with its
 * shadow and stroke, scales and centers it, then paints the background style's foreground;
 * subclasses change which style is previewed through the Style setter. NTypeSelectorStyleEditorUC
 * keeps a list of NTypeSelectorInfo entries, each pairing a display name, a style and an editor,
 * and swaps the selected entry's editor into its panel when the combo box selection changes.
 * Subclasses must fill that list before calling InitControls. NTextureMappingStyleEditor is a
 * dialog that converts between its controls and an NTextureMappingStyle, and the type editors
 * forward to NAttributeTypeEditor.Edit with NStylePreviewEditor.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Collections;
using Nevron.Auxiliary;
using Nevron.UI.WinForm.Controls;
using Nevron.UI.WinForm.Dialog;
using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;
using Nevron.Dom;
using Nevron.UI;
using Nevron.Xml;
using Nevron.Application;
using Nevron.Serialization;
namespace Nevron.Editors
{
	#region NStylePreviewRenderer
	/// <summary>
	/// Owns a GDI+ render context for its whole lifetime, so callers must Dispose it; the Render
	/// pipeline calls the protected hooks in a fixed order that subclasses override.
	/// </summary>
	public class NStylePreviewRenderer : System.IDisposable
	{
		#region Constructors

		public NStylePreviewRenderer()
		{
			m_PreviewMargins = new NMarginsL(new NLength(5, NGraphicsUnit.Pixel),
				new NLength(5, NGraphicsUnit.Pixel),
				new NLength(5, NGraphicsUnit.Pixel),
				new NLength(5, NGraphicsUnit.Pixel));
			NAbstractGdiRenderSurface surface = new NAbstractGdiRenderSurface();
			// The context is built on the device of a standalone surface and is bound to a real
			// Graphics only when Render calls Attach.
			m_Context = new NGdiPlusRenderContext((NGdiPlusDevice)((NRenderSurface)surface).Device);
			m_PreviewBackgroundStyle = new NBackgroundStyle();
			m_PreviewBackgroundStyle.FillStyle = new NHatchFillStyle(HatchStyle.LargeCheckerBoard, Color.Gray, Color.White);
			m_ShapeFillStyle = new NColorFillStyle(Color.White);
			m_ShapeStrokeStyle = new NStrokeStyle(1, Color.Black);
			m_ShapeShadowStyle = new NShadowStyle();
		}
		#endregion

		#region Properties
		/// <summary>
		/// Write-only; in this class the value must be an NBackgroundStyle, because the cast
		/// replaces the background that Render paints behind and over the shape.
		/// </summary>
		public virtual INAttribute Style
		{
			set 
			{
				m_PreviewBackgroundStyle = (NBackgroundStyle)value;
			}
		}
		public NMarginsL PreviewMargins
		{
			get
			{
				return m_PreviewMargins;
			}
			set
			{
				m_PreviewMargins = value;
			}
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Relies on m_Context, which Dispose sets to null, so it must not be called after
		/// disposal.
		/// </summary>
		public void Render(Graphics g, NRectangleF bounds)
		{
			m_PreviewBounds = bounds;

			m_Context.Attach(g);

			// Must run before OnCalculateBounds, which converts margins and stroke width through
			// this same length converter.
			m_Context.Device.LengthConverter.SetControlSize(bounds.Size);

			// Clears any transform left from an earlier call so the background is painted in plain
			// device coordinates.
			m_Context.Device.ResetTransform();

			m_Context.BackgroundStyleRenderer.PaintBackground(m_PreviewBackgroundStyle, bounds);

			// Bounds must be computed first because OnBeforePaintPreview divides by them to get
			// the scale.
			this.OnCalculateBounds(m_Context);

			this.OnBeforePaintPreview(m_Context);
			this.OnPaintPreview(m_Context);
			this.OnAfterPaintPreview(m_Context);

			// Undoes the shape's scale and offset so the foreground lines up with the background
			// painted earlier.
			m_Context.Device.ResetTransform();

			m_Context.BackgroundStyleRenderer.PaintForeground(m_PreviewBackgroundStyle, bounds);

			m_Context.Device.DisposeUnusedObjects();
		}
		public void Dispose()
		{
			if(m_Context != null)
			{
				m_Context.Dispose();
				m_Context = null;
			}
		}
		#endregion

		#region Overridables
		/// <summary>
		/// Called once per paint, so each Render draws a fresh shape.
		/// </summary>
		protected virtual IN2DShape CreateShape()
		{
			return new NSmoothEdgeRectShape();
		}
		/// <summary>
		/// Works in unscaled shape space: the shape sits at the origin with the preview's size
		/// minus the margins, and m_CombinedBounds is how far it reaches once shadow and stroke are
		/// added.
		/// </summary>
		protected virtual void OnCalculateBounds(NGdiPlusRenderContext context)
		{
			NLengthConverter converter = context.Device.LengthConverter;
			NRectangleF marginsRect = converter.ConvertNMarginsToNRectangle2DF(m_PreviewMargins);

			// Stays zero when there is no stroke, so the combined bounds then cover only the shape
			// and shadow.
			float strokeWidth = 0;
			if(m_ShapeStrokeStyle != null)
			{
				strokeWidth = converter.ConvertNLengthToLength(m_ShapeStrokeStyle.Width);
			}

			// Calculate shape bounds
			m_ShapeBounds = new NRectangleF(0,
				0,
				m_PreviewBounds.Width - marginsRect.X - marginsRect.Right,
				m_PreviewBounds.Height - marginsRect.Y - marginsRect.Bottom);

			// Calculate combined bound - shape bound + shadow bound
			m_CombinedBounds = m_ShapeShadowStyle.GetBoundRect(m_ShapeBounds, converter);
			// A stroke straddles the outline, so half its width falls outside the shape on each
			// side; a 1-pixel stroke adds 0.5 on every edge.
			m_CombinedBounds.Inflate(strokeWidth / 2, strokeWidth / 2);
		}
		/// <summary>
		/// Uses the bounds from OnCalculateBounds and leaves a transform on the device that
		/// OnPaintPreview draws through.
		/// </summary>
		protected virtual void OnBeforePaintPreview(NGdiPlusRenderContext context)
		{
			// Scale the shape so that it fits the preview
			float sw = m_ShapeBounds.Width / m_CombinedBounds.Width;	
			float sh = m_ShapeBounds.Height / m_CombinedBounds.Height;	

			float scale;

			// Takes the smaller ratio so both axes fit. With shape bounds 100x50 and combined
			// bounds 120x52, sw is about 0.833 and sh about 0.962, so the scale is 0.833 and the
			// shadow fits the width.
			if(sw > sh)
			{
				scale = sh;
			}
			else
			{
				scale = sw;
			}

			// Apply the transformaion
			NGdiPlusDevice device = context.Device;
			// The transforms are prepended, so a point is moved by the last call first: the
			// combined center goes to the origin, is scaled, then moved to the preview center. The
			// shape plus shadow therefore ends up centered in the preview.
			device.ResetTransform();

			float centerX = m_CombinedBounds.X + m_CombinedBounds.Width / 2;
			float centerY = m_CombinedBounds.Y + m_CombinedBounds.Height / 2;

			// center the shape
			device.TranslateTransform(m_PreviewBounds.X + m_PreviewBounds.Width / 2, m_PreviewBounds.Y + m_PreviewBounds.Height / 2, MatrixOrder.Prepend);
			device.ScaleTransform(scale, scale, MatrixOrder.Prepend);
			device.TranslateTransform(-centerX, -centerY, MatrixOrder.Prepend);
		}
		/// <summary>
		/// The shadow pass comes first so that the shape painted afterwards covers it. The shape
		/// bounds are passed in unscaled space, and the device transform maps them into the
		/// preview.
		/// </summary>
		protected virtual void OnPaintPreview(NGdiPlusRenderContext context)
		{
			IN2DShape shape = this.CreateShape();

			IN2DShadowDevice shadowDevice = context.ShadowDevice;
			NGdiPlusDevice device = context.Device;

			shadowDevice.ActivateFillShadowStyle(m_ShapeShadowStyle, m_ShapeFillStyle);
			shape.Paint((NGdiPlusDevice)context.ShadowDevice, m_ShapeBounds);

			// A null fill passes null image filters instead of reading a member of a null style.
			device.ActivateStyles(m_ShapeFillStyle, m_ShapeStrokeStyle, m_ShapeFillStyle == null ? null : m_ShapeFillStyle.m_ImageFiltersStyle);
			shape.Paint(device, m_ShapeBounds);
		}
		protected virtual void OnAfterPaintPreview(NGdiPlusRenderContext context)
		{
		}
		#endregion

		#region Visual Members
		private NGdiPlusRenderContext m_Context;
		/// <summary>
		/// Not read or written by any code here.
		/// </summary>
		protected System.Drawing.Drawing2D.GraphicsState m_GraphicsState;

		protected NBackgroundStyle m_PreviewBackgroundStyle;

		protected NMarginsL m_PreviewMargins;

		protected NShadowStyle m_ShapeShadowStyle;
		protected NFillStyle m_ShapeFillStyle;
		protected NStrokeStyle m_ShapeStrokeStyle;

		/// <summary>
		/// Set by each Render call and read by the bounds and transform hooks in that same call.
		/// </summary>
		protected NRectangleF m_PreviewBounds;
		protected NRectangleF m_ShapeBounds;
		/// <summary>
		/// Shape bounds grown by the shadow and half the stroke width; its size drives the fit
		/// scale and its center the centering.
		/// </summary>
		protected NRectangleF m_CombinedBounds;
		#endregion
	}
	#endregion

	#region NFillStylePreviewRenderer
	/// <summary>
	/// Keeps the base checkerboard background and previews the assigned style as the shape's fill.
	/// </summary>
	public class NFillStylePreviewRenderer : NStylePreviewRenderer
	{
		#region Constructors

		public NFillStylePreviewRenderer() : base()
		{
		}
		#endregion

		#region Properties
		/// <summary>
		/// The value must be an NFillStyle, and it replaces the fill used in both the shadow pass
		/// and the main paint.
		/// </summary>
		public override INAttribute Style
		{
			set 
			{
				m_ShapeFillStyle = (NFillStyle)value;
			}
		}
		#endregion
}
	#endregion

	#region NTypeSelectorStyleEditorUC
	/// <summary>
	/// The combo box's item indices match TypeSelectorInfos indices one to one, which every lookup
	/// here depends on.
	/// </summary>
	public class NTypeSelectorStyleEditorUC : NStyleEditorUC
    {
		#region Constructors

		public NTypeSelectorStyleEditorUC() : base()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// Initialize Values
			TypeSelectorInfos = new ArrayList();
		}
		#endregion

		#region Properties
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
            // Needs a selected item, which InitControls provides by selecting index 0; it returns
            // the editor's style, so edits made in that editor are included.
            get 
			{
				// Get the current style
				int index = m_StyleComboBox.SelectedIndex;
				return ((NTypeSelectorInfo)TypeSelectorInfos[index]).Editor.Style;
			}
            set 
			{
				// Raised for the length of the update; m_bUpdating is a member of the base class.
				m_bUpdating = true;

				INAttribute style = value;

				// If the style is null - create a default style
				if(style == null)
				{
					// The base version returns null, so a null value is only handled when a
					// subclass overrides CreateDefaultStyle.
					style = CreateDefaultStyle();
				}

				// Search for the type selector info matching the type of the passed style
				NTypeSelectorInfo typeSelectorInfo = null;
				int i;
				// Matches on exact runtime type, not on assignability, and stops at the first
				// entry of that type.
				for(i = 0; i < TypeSelectorInfos.Count; i ++)
				{
					typeSelectorInfo = (NTypeSelectorInfo)TypeSelectorInfos[i];
					
					// If there is a match - break
					if(typeSelectorInfo.Style.GetType() == style.GetType())
					{
						break;
					}
				}

				// If there is no match - return;
				if(i >= TypeSelectorInfos.Count)
				{
					// A style whose type has no entry changes nothing and leaves the current
					// editor shown.
					return;
				}

				// Set the style of the type selector info and its editor
				typeSelectorInfo.Style = style;
				// The entry and its editor share the same instance, so later edits change the
				// style the caller passed in.
				typeSelectorInfo.Editor.Style = style;

				// Show the current style editor
				m_StyleComboBox.SelectedIndex = i;

				m_bUpdating = false;
			}
        }
		#endregion

		#region Overrides
		/// <summary>
		/// Lets each editor save its own settings, including editors that are not currently shown.
		/// </summary>
		public override void SaveRegistryInformation()
		{
            for (int i = TypeSelectorInfos.Count, j = 0; j < i; j++)
            {
                ((NTypeSelectorInfo)TypeSelectorInfos[j]).Editor.SaveRegistryInformation();
            }
		}
		#endregion

        #region Implementation
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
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

        private void InitializeComponent()
        {
            this.m_StyleEditorPanel = new System.Windows.Forms.Panel();
            this.m_StyleComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
            this.StyleLabel = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // m_StyleEditorPanel
            // 
            this.m_StyleEditorPanel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.m_StyleEditorPanel.Location = new System.Drawing.Point(0, 24);
            this.m_StyleEditorPanel.Name = "StyleEditorPanel";
            this.m_StyleEditorPanel.Size = new System.Drawing.Size(280, 264);
            this.m_StyleEditorPanel.TabIndex = 6;
            // 
            // m_StyleComboBox
            // 
            this.m_StyleComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.m_StyleComboBox.Location = new System.Drawing.Point(88, 0);
            this.m_StyleComboBox.Name = "StyleComboBox";
            this.m_StyleComboBox.Size = new System.Drawing.Size(192, 22);
            this.m_StyleComboBox.TabIndex = 5;
            this.m_StyleComboBox.Text = "nComboBox1";
            this.m_StyleComboBox.SelectedIndexChanged += new System.EventHandler(this.OnSelectedStyleChanged);
            // 
            // StyleLabel
            // 
            this.StyleLabel.Location = new System.Drawing.Point(0, 0);
            this.StyleLabel.Name = "StyleLabel";
            this.StyleLabel.Size = new System.Drawing.Size(88, 22);
            this.StyleLabel.TabIndex = 4;
            this.StyleLabel.Text = "Style:";
            this.StyleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // NTypeSelectorStyleEditorUC
            // 
            this.Controls.Add(this.m_StyleEditorPanel);
            this.Controls.Add(this.m_StyleComboBox);
            this.Controls.Add(this.StyleLabel);
            this.Name = "NTypeSelectorStyleEditorUC";
            this.Size = new System.Drawing.Size(280, 288);
            this.ResumeLayout(false);

        }

		/// <summary>
		/// Call once, after TypeSelectorInfos is filled; a second call would add the items and
		/// StyleChanged handlers again. The list must not be empty, because index 0 is selected at
		/// the end.
		/// </summary>
		protected void InitControls()
        {
            // Add items to combo box and init editors
            for (int i = 0, j = TypeSelectorInfos.Count; i < j; i ++)
            {
				NTypeSelectorInfo typeSelectorInfo = (NTypeSelectorInfo)TypeSelectorInfos[i];
                m_StyleComboBox.Items.Add(typeSelectorInfo.TypeName);

				typeSelectorInfo.Editor.Style = typeSelectorInfo.Style;
				// A change in any editor is reported as a change of this control.
				typeSelectorInfo.Editor.StyleChanged += new EventHandler(this.OnStyleChanged);	

                // Grows this control so that its panel can hold the largest editor.
                this.AcommodateControl(typeSelectorInfo.Editor);
            }
			// Shows the first entry's editor through OnSelectedStyleChanged.
			m_StyleComboBox.SelectedIndex = 0;
        }
		protected virtual INAttribute CreateDefaultStyle()
		{
			return null;
		}
        /// <summary>
        /// Only ever grows the control. With the 280x264 panel and a 300x250 editor, maxW is 300
        /// and maxH is 264, so Width grows by 20 and Height is unchanged. Because the panel is
        /// anchored on all four sides, it grows along with the control.
        /// </summary>
        public override void AcommodateControl(NStyleEditorUC control)
        {
            int panelH = m_StyleEditorPanel.Height;
            int panelW = m_StyleEditorPanel.Width;

            int maxH = panelH;
            int maxW = panelW;
            if (control.Width > maxW)
            {
                maxW = control.Width;
            }
            if (control.Height > maxH)
            {
                maxH = control.Height;
            }
            Width += (maxW - panelW);
            Height += (maxH - panelH);
        }
        #endregion

        #region Visual Members
		private void OnSelectedStyleChanged(object sender, System.EventArgs e)
		{
			// Guards the list index before reading the entry.
			if(m_StyleComboBox.SelectedIndex < TypeSelectorInfos.Count)
			{
				NTypeSelectorInfo typeSelectorInfo = (NTypeSelectorInfo)TypeSelectorInfos[m_StyleComboBox.SelectedIndex];
				// Layout is suspended while the old editor is removed and the new one is docked,
				// so the panel is laid out once.
				m_StyleEditorPanel.SuspendLayout();
				m_StyleEditorPanel.Controls.Clear();
				m_StyleEditorPanel.Controls.Add(typeSelectorInfo.Editor);
				typeSelectorInfo.Editor.Dock = System.Windows.Forms.DockStyle.Fill;
				m_StyleEditorPanel.ResumeLayout();
			}

			// Raised even when no editor was swapped, so listeners see that the selected style
			// type changed.
			this.OnStyleChanged(sender, e);
		}

		private System.ComponentModel.IContainer components;
		private NComboBox m_StyleComboBox;
		protected Label StyleLabel;
		private Panel m_StyleEditorPanel;
		/// <summary>
		/// Holds NTypeSelectorInfo entries in the order their names appear in the combo box.
		/// </summary>
		protected ArrayList TypeSelectorInfos;
		#endregion
    }
	#endregion

	#region NImageFormatEditorUC
	/// <summary>
	/// Offers a raster and an SVG image format, each with its own editor.
	/// </summary>
	public class NImageFormatEditorUC : NTypeSelectorStyleEditorUC
	{
		#region Constructors

		public NImageFormatEditorUC() : base()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// Add supported kind editors
			TypeSelectorInfos.Add(new NTypeSelectorInfo("Raster Image", new NBitmapImageFormat(), new NRasterImageFormatEditorUC()));
			// The order of these entries fixes each name's combo index; the raster entry comes
			// first and is selected at start.
			TypeSelectorInfos.Add(new NTypeSelectorInfo("SVG", new NSvgImageFormat(), new NSvgImageFormatEditorUC()));

			// Set the default appearance style label caption
			this.StyleLabel.Text = "Image format:";

			// Called only after both entries are added, because InitControls builds the combo box
			// and the editors from the list.
			base.InitControls();
		}
		#endregion

		#region Implementation
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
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

		/// <summary>
		/// Runs after the base InitializeComponent, so its 328x288 size replaces the base size.
		/// </summary>
		private void InitializeComponent()
		{
			this.Name = "NImageFormatEditorUC";
			this.Size = new System.Drawing.Size(328, 288);
		}
		#endregion

		#region Visual Members
		private System.ComponentModel.Container components;
		#endregion
	}
	#endregion

	#region NStandardFrameStyleTypeEditor
	public class NStandardFrameStyleTypeEditor : NAppearanceStyleTypeEditor
	{
        #region Constructors

        public NStandardFrameStyleTypeEditor()
            : base(typeof(Nevron.GraphicsCore.NStandardFrameStyle))
        {
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// This method edits a Standard Frame Style using a NStylePreviewEditor.  
		/// </summary>
		/// <param name="standardFrameStyle">The NStandardFrameStyle to edit.</param>
		/// <param name="standardFrameStyleResult">The edited style.</param>
		/// <returns>Returns true if the edited style is the same as the passed one.</returns>
		public static bool Edit(Nevron.GraphicsCore.NStandardFrameStyle standardFrameStyle, out Nevron.GraphicsCore.NStandardFrameStyle standardFrameStyleResult)
		{
			object styleResult = null;
			// Uses the overload that takes false before the style; the automatic-mode overload
			// below passes its flag after the style.
			bool retval =  NAttributeTypeEditor.Edit(
				typeof(NStylePreviewEditor),
				typeof(Nevron.GraphicsCore.NStandardFrameStyle),
				false,
				standardFrameStyle,
				out styleResult);
			// A null result stays null through this cast.
			standardFrameStyleResult = ((Nevron.GraphicsCore.NStandardFrameStyle)styleResult);
			return retval;
		}
		/// <summary>
		/// This method edits a Standard Frame Style using a NStylePreviewEditor.  
		/// </summary>
		/// <param name="standardFrameStyle">The NStandardFrameStyle to edit.</param>
		/// <param name="automaticStyle">Automatic style edit mode.</param>
		/// <param name="standardFrameStyleResult">The edited style.</param>
		/// <returns>Returns true if the edited style is the same as the passed one.</returns>
		public static bool Edit(Nevron.GraphicsCore.NStandardFrameStyle standardFrameStyle, bool automaticStyle, out Nevron.GraphicsCore.NStandardFrameStyle standardFrameStyleResult)
		{
			object styleResult = null;
			bool retval =  NAttributeTypeEditor.Edit(
				typeof(NStylePreviewEditor),
				typeof(Nevron.GraphicsCore.NStandardFrameStyle), 
				standardFrameStyle,
				automaticStyle,
				out styleResult);
			standardFrameStyleResult = ((Nevron.GraphicsCore.NStandardFrameStyle)styleResult);
			return retval;
		}
		#endregion
	}
	#endregion

	#region NTextureMappingStyleEditor
	/// <summary>
	/// Modal dialog whose OK and Cancel buttons set DialogResult before closing; callers read
	/// TextureMappingStyle afterwards.
	/// </summary>
	public class NTextureMappingStyleEditor : NForm
	{
		#region Constructors
		public NTextureMappingStyleEditor()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// The getter and setter cast combo indices to MapMode and MapLayout, so these items
			// must stay in the same order as those enum values.
			m_MappingLayoutComboBox.Items.Add("Relative to object");
			m_MappingLayoutComboBox.Items.Add("Relative to viewer");
			m_MappingLayoutComboBox.Items.Add("Sphere");

			m_TextureLayoutComboBox.Items.Add("Stretched");
			m_TextureLayoutComboBox.Items.Add("Fitted");
			m_TextureLayoutComboBox.Items.Add("Centered");
			m_TextureLayoutComboBox.Items.Add("Tiled");
			m_TextureLayoutComboBox.Items.Add("Stretched to width");
			m_TextureLayoutComboBox.Items.Add("Stretched to height");
			m_TextureLayoutComboBox.Items.Add("Crop fitted");

			this.Sizable = false;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowCaptionImage = false;
			// Pressing Escape triggers the Cancel button.
			this.CancelButton = m_CloseButton;
		}
		#endregion

		#region Properties
		/// <summary>
		/// Each get builds a new style from the current control values. Each set writes all five
		/// values, and the decimal conversion throws if a scale lies outside a control's range.
		/// </summary>
		public NTextureMappingStyle TextureMappingStyle
		{
			get
			{
				NTextureMappingStyle textureMappingStyle =  new NTextureMappingStyle();
				textureMappingStyle.MappingMode = (MapMode)m_MappingLayoutComboBox.SelectedIndex;
				textureMappingStyle.MappingLayout = (MapLayout)m_TextureLayoutComboBox.SelectedIndex;
				textureMappingStyle.XScale = (float)m_ScaleXNumericUpDown.Value;
				textureMappingStyle.YScale = (float)m_ScaleYNumericUpDown.Value;
				textureMappingStyle.BorderColor = m_BorderColorButton.Color;
				return textureMappingStyle;
			}
			set
			{
				// Setting the layout index can raise the handler that enables or disables the
				// border color button.
				m_MappingLayoutComboBox.SelectedIndex = (int)value.MappingMode;
				m_TextureLayoutComboBox.SelectedIndex = (int)value.MappingLayout;
				m_ScaleXNumericUpDown.Value = (decimal)value.XScale;
				m_ScaleYNumericUpDown.Value = (decimal)value.YScale;
				m_BorderColorButton.Color = value.BorderColor;
			}
		}
		#endregion

		#region Implementation
		protected override void Dispose(bool disposing)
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
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.m_ScaleXLabel = new System.Windows.Forms.Label();
			this.m_ScaleXNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.m_MappingLayoutComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
			this.label1 = new System.Windows.Forms.Label();
			this.m_TextureLayoutComboBox = new Nevron.UI.WinForm.Controls.NComboBox();
			this.m_ScaleYNumericUpDown = new Nevron.UI.WinForm.Controls.NNumericUpDown();
			this.m_LayoutLabel = new System.Windows.Forms.Label();
			this.m_ScaleYLabel = new System.Windows.Forms.Label();
			this.m_OKButton = new Nevron.UI.WinForm.Controls.NButton();
			this.m_CloseButton = new Nevron.UI.WinForm.Controls.NButton();
			this.m_BorderColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.m_BorderColorLabel = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.m_ScaleXNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.m_ScaleYNumericUpDown)).BeginInit();
			this.SuspendLayout();
			// 
			// m_ScaleXLabel
			// 
			this.m_ScaleXLabel.Location = new System.Drawing.Point(8, 104);
			this.m_ScaleXLabel.Name = "label3";
			this.m_ScaleXLabel.Size = new System.Drawing.Size(76, 18);
			this.m_ScaleXLabel.TabIndex = 6;
			this.m_ScaleXLabel.Text = "X Scale:";
			this.m_ScaleXLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// m_ScaleXNumericUpDown
			// 
			this.m_ScaleXNumericUpDown.DecimalPlaces = 2;
			this.m_ScaleXNumericUpDown.Increment = new System.Decimal(new int[] {
																					 1,
																					 0,
																					 0,
																					 65536});
			this.m_ScaleXNumericUpDown.Location = new System.Drawing.Point(96, 96);
			this.m_ScaleXNumericUpDown.Name = "XScaleNumericUpDown";
			this.m_ScaleXNumericUpDown.Size = new System.Drawing.Size(62, 20);
			this.m_ScaleXNumericUpDown.TabIndex = 7;
			// 
			// m_MappingLayoutComboBox
			// 
			this.m_MappingLayoutComboBox.Location = new System.Drawing.Point(96, 8);
			this.m_MappingLayoutComboBox.Name = "MappingTypeComboBox";
			this.m_MappingLayoutComboBox.Size = new System.Drawing.Size(160, 21);
			this.m_MappingLayoutComboBox.TabIndex = 1;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 11);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(76, 18);
			this.label1.TabIndex = 0;
			this.label1.Text = "Mapping type:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// m_TextureLayoutComboBox
			// 
			this.m_TextureLayoutComboBox.Location = new System.Drawing.Point(96, 35);
			this.m_TextureLayoutComboBox.Name = "MappingLayoutComboBox";
			this.m_TextureLayoutComboBox.Size = new System.Drawing.Size(160, 21);
			this.m_TextureLayoutComboBox.TabIndex = 3;
			this.m_TextureLayoutComboBox.SelectedIndexChanged += new System.EventHandler(this.OnTextureLayoutComboBoxSelectedIndexChanged);
			// 
			// m_ScaleYNumericUpDown
			// 
			this.m_ScaleYNumericUpDown.DecimalPlaces = 2;
			this.m_ScaleYNumericUpDown.Increment = new System.Decimal(new int[] {
																					 1,
																					 0,
																					 0,
																					 65536});
			this.m_ScaleYNumericUpDown.Location = new System.Drawing.Point(96, 126);
			this.m_ScaleYNumericUpDown.Name = "YScaleNumericUpDown";
			this.m_ScaleYNumericUpDown.Size = new System.Drawing.Size(62, 20);
			this.m_ScaleYNumericUpDown.TabIndex = 9;
			// 
			// m_LayoutLabel
			// 
			this.m_LayoutLabel.Location = new System.Drawing.Point(8, 38);
			this.m_LayoutLabel.Name = "label2";
			this.m_LayoutLabel.Size = new System.Drawing.Size(76, 18);
			this.m_LayoutLabel.TabIndex = 2;
			this.m_LayoutLabel.Text = "Layout:";
			this.m_LayoutLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// m_ScaleYLabel
			// 
			this.m_ScaleYLabel.Location = new System.Drawing.Point(8, 128);
			this.m_ScaleYLabel.Name = "label11";
			this.m_ScaleYLabel.Size = new System.Drawing.Size(76, 18);
			this.m_ScaleYLabel.TabIndex = 8;
			this.m_ScaleYLabel.Text = "Y Scale:";
			this.m_ScaleYLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// m_OKButton
			// 
			this.m_OKButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_OKButton.Location = new System.Drawing.Point(104, 160);
			this.m_OKButton.Name = "OKButton";
			this.m_OKButton.TabIndex = 10;
			this.m_OKButton.Text = "OK";
			this.m_OKButton.Click += new System.EventHandler(this.OnOKButtonClick);
			// 
			// m_CloseButton
			// 
			this.m_CloseButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_CloseButton.Location = new System.Drawing.Point(184, 160);
			this.m_CloseButton.Name = "CloseButton";
			this.m_CloseButton.TabIndex = 11;
			this.m_CloseButton.Text = "Cancel";
			this.m_CloseButton.Click += new System.EventHandler(this.OnCancelButtonClick);
			// 
			// m_BorderColorButton
			// 
			this.m_BorderColorButton.ArrowClickOptions = false;
			this.m_BorderColorButton.Location = new System.Drawing.Point(96, 64);
			this.m_BorderColorButton.Name = "BorderColorButton";
			this.m_BorderColorButton.Size = new System.Drawing.Size(160, 23);
			this.m_BorderColorButton.TabIndex = 5;
			// 
			// m_BorderColorLabel
			// 
			this.m_BorderColorLabel.Location = new System.Drawing.Point(8, 69);
			this.m_BorderColorLabel.Name = "label4";
			this.m_BorderColorLabel.Size = new System.Drawing.Size(76, 18);
			this.m_BorderColorLabel.TabIndex = 4;
			this.m_BorderColorLabel.Text = "Border color:";
			this.m_BorderColorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// NTextureMappingStyleEditor
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(266, 191);
			this.Controls.Add(this.m_BorderColorLabel);
			this.Controls.Add(this.m_BorderColorButton);
			this.Controls.Add(this.m_CloseButton);
			this.Controls.Add(this.m_OKButton);
			this.Controls.Add(this.m_ScaleXLabel);
			this.Controls.Add(this.m_ScaleXNumericUpDown);
			this.Controls.Add(this.m_MappingLayoutComboBox);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.m_TextureLayoutComboBox);
			this.Controls.Add(this.m_ScaleYNumericUpDown);
			this.Controls.Add(this.m_LayoutLabel);
			this.Controls.Add(this.m_ScaleYLabel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NTextureMappingStyleEditor";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Texture Mapping Style Editor";
			this.Load += new System.EventHandler(this.OnLoad);
			((System.ComponentModel.ISupportInitialize)(this.m_ScaleXNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.m_ScaleYNumericUpDown)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
		
		private void OnOKButtonClick(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.OK;
			this.Close();
		}
		private void OnCancelButtonClick(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}
		private void OnTextureLayoutComboBoxSelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Builds the whole style from the current controls so that UsesBorderColor can decide
			// whether the border color is used.
			m_BorderColorButton.Enabled = this.TextureMappingStyle.UsesBorderColor();
		}
		private void OnLoad(object sender, System.EventArgs e)
		{
			NUIManager.ApplyPalette(this);	
		
			// Syncs the border color button with the layout set before the form was shown; the
			// handler ignores its arguments, so nulls are passed.
			this.OnTextureLayoutComboBoxSelectedIndexChanged(null, null);
		}
		#endregion

		#region Visual Members
		private Label m_ScaleXLabel;
		private NNumericUpDown m_ScaleXNumericUpDown;
		private NComboBox m_MappingLayoutComboBox;
		private Label label1;
		private NNumericUpDown m_ScaleYNumericUpDown;
		private Label m_LayoutLabel;
		private Label m_ScaleYLabel;
		private NButton m_OKButton;
		private NComboBox m_TextureLayoutComboBox;
		private NButton m_CloseButton;
		private Label m_BorderColorLabel;
		private NColorButton m_BorderColorButton;
		private System.ComponentModel.Container components;
		#endregion
	}
	#endregion

	#region NBackplaneStyleTypeEditor
	/// <summary>
	/// Registers NBackplaneStyle with the base type editor; the static Edit overloads open
	/// NStylePreviewEditor without a property grid.
	/// </summary>
	public class NBackplaneStyleTypeEditor : NAppearanceStyleTypeEditor
	{
        #region Constructors

        public NBackplaneStyleTypeEditor()
            : base(typeof(NBackplaneStyle))
        {
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// This method edits a Backplane Style using a NStylePreviewEditor.  
		/// </summary>
		/// <param name="backplaneStyle">The NBackplaneStyle to edit.</param>
		/// <param name="backplaneStyleResult">The edited style.</param>
		/// <returns>Returns true if the edited style is the same as the passed one.</returns>
		public static bool Edit(NBackplaneStyle backplaneStyle, out NBackplaneStyle backplaneStyleResult)
		{
			// Stays null unless NAttributeTypeEditor.Edit assigns a result.
			object styleResult = null;

			bool retval =  NAttributeTypeEditor.Edit(
				typeof(NStylePreviewEditor),
				typeof(NBackplaneStyle),
				false,
				backplaneStyle,
				out styleResult);

			backplaneStyleResult = ((NBackplaneStyle)styleResult);

			return retval;
		}
		/// <summary>
		/// This method edits a Backplane Style using a NStylePreviewEditor.  
		/// </summary>
		/// <param name="backplaneStyle">The NBackplaneStyle to edit.</param>
		/// <param name="automaticStyle">Automatic style edit mode.</param>
		/// <param name="backplaneStyleResult">The edited style.</param>
		/// <returns>Returns true if the edited style is the same as the passed one.</returns>
		public static bool Edit(NBackplaneStyle backplaneStyle, bool automaticStyle, out NBackplaneStyle backplaneStyleResult)
		{
			object styleResult = null;

			bool retval =  NAttributeTypeEditor.Edit(
				typeof(NStylePreviewEditor),
				typeof(NBackplaneStyle), 
				backplaneStyle,
				automaticStyle,
				out styleResult);

			backplaneStyleResult = ((NBackplaneStyle)styleResult);

			return retval;
		}
		#endregion
	}
	#endregion

	#region NBackplaneStyleTypeEditorNoAutomatic
	/// <summary>
	/// Same editor, but it reports that automatic styles are not allowed.
	/// </summary>
	public class NBackplaneStyleTypeEditorNoAutomatic : NBackplaneStyleTypeEditor
	{
		#region Properties
		public override bool AllowAutomatic
		{
			get
			{
				return false;
			}
		}


		#endregion

		#region Constructors

		public NBackplaneStyleTypeEditorNoAutomatic() : base()
		{
		}

		#endregion
	}
	#endregion
}
