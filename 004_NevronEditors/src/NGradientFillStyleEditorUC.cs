/*
 * The chosen gradient style and variant live in two fields, and the colors live in the two color
 * buttons. The Style getter builds a new NGradientFillStyle from these, and the setter spreads a
 * style into them and rebuilds the panel grid. Panels are laid out style by style, with every
 * variant inside each style, so a panel index maps back to a style and variant by division.
 * m_bUpdating keeps the color-change events that the editor raises while filling its own buttons
 * from rebuilding panels or reporting a change.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// Editor of a gradient fill: the begin and end colors, and one gradient panel in these colors for
	/// each gradient style and variant to pick from.
	/// </summary>
	public class NGradientFillStyleEditorUC : NFillStyleEditorBaseUC
	{
		public NGradientFillStyleEditorUC()
		{
			InitializeComponent();

			m_GradientSelector = new NImageSelector(new Size(60, 60), new Size(2, 2), LayoutStrategy.lsHorizontalOverflow);
			m_GradientSelector.SelectedItemChanged += new EventHandler(OnGradientSelected);
			m_GradientViewer.ImageSelector = m_GradientSelector;

			this.Style = new NGradientFillStyle();
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
			get
			{
				NGradientFillStyle gradientFillStyle = new NGradientFillStyle(m_GradientStyle, m_GradientVariant, m_BeginColorButton.Color, m_EndColorButton.Color);
				ComposeFillStyle(gradientFillStyle);
				return gradientFillStyle;
			}
			set
			{
				m_bUpdating = true;

				// A null value gives the default gradient; a value of any other style type fails
				// the cast.
				NGradientFillStyle gradientFillStyle = value == null ? new NGradientFillStyle() : (NGradientFillStyle)value;
				DecomposeFillStyle(gradientFillStyle);
				m_GradientStyle = gradientFillStyle.Style;
				m_GradientVariant = gradientFillStyle.Variant;
				m_BeginColorButton.Color = gradientFillStyle.BeginColor;
				m_EndColorButton.Color = gradientFillStyle.EndColor;
				BuildPanels();

				m_bUpdating = false;
			}
		}

		#region Implementation

		/// <summary>One panel per style and variant in the current colors; the current one is selected.</summary>
		private void BuildPanels()
		{
			// The flag is saved and restored rather than cleared, so a call from the Style setter
			// leaves it set until the setter itself ends.
			bool bUpdating = m_bUpdating;
			m_bUpdating = true;

			// With the selection at -1, the selection handler returns at once if it is raised, so
			// clearing the panels cannot change the style fields.
			m_GradientSelector.SelectedPanelIndex = -1;
			m_GradientSelector.Panels.Clear();

			// This stays 0, the first panel, when the current style and variant pair matches no
			// enum pair.
			int nSelectedIndex = 0;
			foreach(GradientStyle gradientStyle in Enum.GetValues(typeof(GradientStyle)))
			{
				foreach(GradientVariant gradientVariant in Enum.GetValues(typeof(GradientVariant)))
				{
					// Reading Count before the Add gives the index the new panel is about to take.
					if(gradientStyle == m_GradientStyle && gradientVariant == m_GradientVariant)
						nSelectedIndex = m_GradientSelector.Panels.Count;
					m_GradientSelector.Panels.Add(new NGradientPanel(m_GradientSelector, 4, gradientStyle, gradientVariant, m_BeginColorButton.Color, m_EndColorButton.Color));
				}
			}

			m_GradientSelector.RearrangePanels();
			m_GradientSelector.SelectedPanelIndex = nSelectedIndex;

			m_bUpdating = bUpdating;
		}

		private void OnGradientSelected(object sender, EventArgs e)
		{
			int nIndex = m_GradientSelector.SelectedPanelIndex;
			if(nIndex == -1)
				return;

			// This inverts the nesting in BuildPanels, in enum value order. With, say, 3 variants,
			// index 7 is the style at position 2 (7 / 3) and the variant at position 1 (7 % 3).
			int nVariants = Enum.GetValues(typeof(GradientVariant)).Length;
			m_GradientStyle = (GradientStyle)Enum.GetValues(typeof(GradientStyle)).GetValue(nIndex / nVariants);
			m_GradientVariant = (GradientVariant)Enum.GetValues(typeof(GradientVariant)).GetValue(nIndex % nVariants);
			OnStyleChanged(sender, e);
		}

		private void OnColorChanged(object sender, EventArgs e)
		{
			if(m_bUpdating)
				return;

			// The panels are drawn in the current colors, so they are rebuilt before the change is
			// reported.
			BuildPanels();
			OnStyleChanged(sender, e);
		}

		private void OnMaterialButtonClick(object sender, EventArgs e)
		{
			EditMaterialStyle(sender, e);
		}

		private void OnImageFiltersButtonClick(object sender, EventArgs e)
		{
			EditImageFilters(sender, e);
		}

		private void InitializeComponent()
		{
			this.m_GradientViewer = new NImageViewer();
			this.m_BeginColorLabel = new System.Windows.Forms.Label();
			this.m_BeginColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.m_EndColorLabel = new System.Windows.Forms.Label();
			this.m_EndColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.m_MaterialButton = new Nevron.UI.WinForm.Controls.NButton();
			this.m_ImageFiltersButton = new Nevron.UI.WinForm.Controls.NButton();
			this.SuspendLayout();
			this.m_GradientViewer.AutoScroll = true;
			this.m_GradientViewer.Location = new System.Drawing.Point(0, 0);
			this.m_GradientViewer.Size = new System.Drawing.Size(280, 152);
			this.m_GradientViewer.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			this.m_BeginColorLabel.Location = new System.Drawing.Point(0, 160);
			this.m_BeginColorLabel.Size = new System.Drawing.Size(88, 22);
			this.m_BeginColorLabel.Text = "Begin color:";
			this.m_BeginColorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_BeginColorButton.Location = new System.Drawing.Point(88, 160);
			this.m_BeginColorButton.Name = "m_BeginColorButton";
			this.m_BeginColorButton.Size = new System.Drawing.Size(96, 22);
			this.m_BeginColorButton.ColorChanged += new EventHandler(this.OnColorChanged);
			this.m_EndColorLabel.Location = new System.Drawing.Point(0, 188);
			this.m_EndColorLabel.Size = new System.Drawing.Size(88, 22);
			this.m_EndColorLabel.Text = "End color:";
			this.m_EndColorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_EndColorButton.Location = new System.Drawing.Point(88, 188);
			this.m_EndColorButton.Name = "m_EndColorButton";
			this.m_EndColorButton.Size = new System.Drawing.Size(96, 22);
			this.m_EndColorButton.ColorChanged += new EventHandler(this.OnColorChanged);
			this.m_MaterialButton.Location = new System.Drawing.Point(0, 240);
			this.m_MaterialButton.Size = new System.Drawing.Size(80, 23);
			this.m_MaterialButton.Text = "Material...";
			this.m_MaterialButton.Click += new EventHandler(this.OnMaterialButtonClick);
			this.m_ImageFiltersButton.Location = new System.Drawing.Point(88, 240);
			this.m_ImageFiltersButton.Size = new System.Drawing.Size(88, 23);
			this.m_ImageFiltersButton.Text = "Image filters...";
			this.m_ImageFiltersButton.Click += new EventHandler(this.OnImageFiltersButtonClick);
			this.Controls.Add(this.m_GradientViewer);
			this.Controls.Add(this.m_BeginColorLabel);
			this.Controls.Add(this.m_BeginColorButton);
			this.Controls.Add(this.m_EndColorLabel);
			this.Controls.Add(this.m_EndColorButton);
			this.Controls.Add(this.m_MaterialButton);
			this.Controls.Add(this.m_ImageFiltersButton);
			this.Name = "NGradientFillStyleEditorUC";
			this.Size = new System.Drawing.Size(280, 264);
			this.ResumeLayout(false);
		}

		#endregion

		#region Fields

		private GradientStyle m_GradientStyle;
		private GradientVariant m_GradientVariant;
		private NImageSelector m_GradientSelector;
		private NImageViewer m_GradientViewer;
		private System.Windows.Forms.Label m_BeginColorLabel;
		private Nevron.UI.WinForm.Controls.NColorButton m_BeginColorButton;
		private System.Windows.Forms.Label m_EndColorLabel;
		private Nevron.UI.WinForm.Controls.NColorButton m_EndColorButton;
		private Nevron.UI.WinForm.Controls.NButton m_MaterialButton;
		private Nevron.UI.WinForm.Controls.NButton m_ImageFiltersButton;

		#endregion
	}
}
