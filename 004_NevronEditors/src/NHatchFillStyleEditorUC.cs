/*
 * The chosen hatch pattern lives in a field, and the foreground and background colors live in the
 * two color buttons. The Style getter builds a new NHatchFillStyle from these, and the setter
 * spreads a style into them and rebuilds the panels. Panel i shows s_HatchStyles[i], so a selected
 * index maps straight back into that array. m_bUpdating keeps the color-change events that the
 * editor raises while filling its own buttons from rebuilding panels or reporting a change.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// Editor of a hatch fill: the foreground and background colors, and one hatch panel in these
	/// colors for each hatch pattern to pick from.
	/// </summary>
	public class NHatchFillStyleEditorUC : NFillStyleEditorBaseUC
	{
		public NHatchFillStyleEditorUC()
		{
			InitializeComponent();

			m_HatchSelector = new NImageSelector(new Size(40, 40), new Size(2, 2), LayoutStrategy.lsHorizontalOverflow);
			m_HatchSelector.SelectedItemChanged += new EventHandler(OnHatchSelected);
			m_HatchViewer.ImageSelector = m_HatchSelector;

			this.Style = new NHatchFillStyle();
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
			get
			{
				NHatchFillStyle hatchFillStyle = new NHatchFillStyle(m_HatchStyle, m_ForegroundColorButton.Color, m_BackgroundColorButton.Color);
				ComposeFillStyle(hatchFillStyle);
				return hatchFillStyle;
			}
			set
			{
				m_bUpdating = true;

				// A null value gives the default hatch; a value of any other style type fails the
				// cast.
				NHatchFillStyle hatchFillStyle = value == null ? new NHatchFillStyle() : (NHatchFillStyle)value;
				DecomposeFillStyle(hatchFillStyle);
				m_HatchStyle = hatchFillStyle.Style;
				m_ForegroundColorButton.Color = hatchFillStyle.ForegroundColor;
				m_BackgroundColorButton.Color = hatchFillStyle.BackgroundColor;
				BuildPanels();

				m_bUpdating = false;
			}
		}

		#region Implementation

		/// <summary>One panel per hatch pattern in the current colors; the current one is selected.</summary>
		private void BuildPanels()
		{
			// The flag is saved and restored rather than cleared, so a call from the Style setter
			// leaves it set until the setter ends.
			bool bUpdating = m_bUpdating;
			m_bUpdating = true;

			// With the selection at -1, the selection handler returns at once if it is raised
			// while the panels are cleared.
			m_HatchSelector.SelectedPanelIndex = -1;
			m_HatchSelector.Panels.Clear();

			for(int i = 0; i < s_HatchStyles.Length; i++)
				m_HatchSelector.Panels.Add(new NHatchImageItem(m_HatchSelector, 4, s_HatchStyles[i], m_ForegroundColorButton.Color, m_BackgroundColorButton.Color));
			// IndexOf gives -1 for a pattern missing from s_HatchStyles, and Math.Max turns that
			// into the first panel.
			int nSelectedIndex = Math.Max(0, Array.IndexOf(s_HatchStyles, m_HatchStyle));

			m_HatchSelector.RearrangePanels();
			m_HatchSelector.SelectedPanelIndex = nSelectedIndex;

			m_bUpdating = bUpdating;
		}

		private void OnHatchSelected(object sender, EventArgs e)
		{
			int nIndex = m_HatchSelector.SelectedPanelIndex;
			if(nIndex == -1)
				return;

			// Panels were added in s_HatchStyles order, so the panel index is also the array
			// index.
			m_HatchStyle = s_HatchStyles[nIndex];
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
			this.m_HatchViewer = new NImageViewer();
			this.m_BeginColorLabel = new System.Windows.Forms.Label();
			this.m_ForegroundColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.m_EndColorLabel = new System.Windows.Forms.Label();
			this.m_BackgroundColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.m_MaterialButton = new Nevron.UI.WinForm.Controls.NButton();
			this.m_ImageFiltersButton = new Nevron.UI.WinForm.Controls.NButton();
			this.SuspendLayout();
			this.m_HatchViewer.AutoScroll = true;
			this.m_HatchViewer.Location = new System.Drawing.Point(0, 0);
			this.m_HatchViewer.Size = new System.Drawing.Size(280, 152);
			this.m_HatchViewer.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			this.m_BeginColorLabel.Location = new System.Drawing.Point(0, 160);
			this.m_BeginColorLabel.Size = new System.Drawing.Size(88, 22);
			this.m_BeginColorLabel.Text = "Foreground:";
			this.m_BeginColorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_ForegroundColorButton.Location = new System.Drawing.Point(88, 160);
			this.m_ForegroundColorButton.Name = "m_ForegroundColorButton";
			this.m_ForegroundColorButton.Size = new System.Drawing.Size(96, 22);
			this.m_ForegroundColorButton.ColorChanged += new EventHandler(this.OnColorChanged);
			this.m_EndColorLabel.Location = new System.Drawing.Point(0, 188);
			this.m_EndColorLabel.Size = new System.Drawing.Size(88, 22);
			this.m_EndColorLabel.Text = "Background:";
			this.m_EndColorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_BackgroundColorButton.Location = new System.Drawing.Point(88, 188);
			this.m_BackgroundColorButton.Name = "m_BackgroundColorButton";
			this.m_BackgroundColorButton.Size = new System.Drawing.Size(96, 22);
			this.m_BackgroundColorButton.ColorChanged += new EventHandler(this.OnColorChanged);
			this.m_MaterialButton.Location = new System.Drawing.Point(0, 240);
			this.m_MaterialButton.Size = new System.Drawing.Size(80, 23);
			this.m_MaterialButton.Text = "Material...";
			this.m_MaterialButton.Click += new EventHandler(this.OnMaterialButtonClick);
			this.m_ImageFiltersButton.Location = new System.Drawing.Point(88, 240);
			this.m_ImageFiltersButton.Size = new System.Drawing.Size(88, 23);
			this.m_ImageFiltersButton.Text = "Image filters...";
			this.m_ImageFiltersButton.Click += new EventHandler(this.OnImageFiltersButtonClick);
			this.Controls.Add(this.m_HatchViewer);
			this.Controls.Add(this.m_BeginColorLabel);
			this.Controls.Add(this.m_ForegroundColorButton);
			this.Controls.Add(this.m_EndColorLabel);
			this.Controls.Add(this.m_BackgroundColorButton);
			this.Controls.Add(this.m_MaterialButton);
			this.Controls.Add(this.m_ImageFiltersButton);
			this.Name = "NHatchFillStyleEditorUC";
			this.Size = new System.Drawing.Size(280, 264);
			this.ResumeLayout(false);
		}

		#endregion

		#region Fields

		// the patterns of the HatchStyle enumeration, without its Min and Max aliases
		private static readonly HatchStyle[] s_HatchStyles = System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Distinct((HatchStyle[])Enum.GetValues(typeof(HatchStyle))));

		private HatchStyle m_HatchStyle;
		private NImageSelector m_HatchSelector;
		private NImageViewer m_HatchViewer;
		private System.Windows.Forms.Label m_BeginColorLabel;
		private Nevron.UI.WinForm.Controls.NColorButton m_ForegroundColorButton;
		private System.Windows.Forms.Label m_EndColorLabel;
		private Nevron.UI.WinForm.Controls.NColorButton m_BackgroundColorButton;
		private Nevron.UI.WinForm.Controls.NButton m_MaterialButton;
		private Nevron.UI.WinForm.Controls.NButton m_ImageFiltersButton;

		#endregion
	}
}
