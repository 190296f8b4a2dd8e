/*
 * Edits a solid color fill through two linked inputs: a fixed palette of 24 colors in an image
 * selector, and a color button that holds the color actually used. The Style getter builds a new
 * NColorFillStyle from the button's color, and the base class's ComposeFillStyle adds the shared
 * fill settings. The setter reverses this with DecomposeFillStyle, then loads the button and
 * matches the palette to it. A palette pick only writes to the button. The button's ColorChanged
 * handler then syncs the palette and reports the style change.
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
	/// Editor of a color fill: a palette of color panels and a color button for any other color.
	/// </summary>
	public class NColorFillStyleEditorUC : NFillStyleEditorBaseUC
	{
		public NColorFillStyleEditorUC()
		{
			InitializeComponent();

			// Panels are 22x22 and 2 pixels apart, and they flow horizontally, wrapping as needed.
			m_ColorSelector = new NImageSelector(new Size(22, 22), new Size(2, 2), LayoutStrategy.lsHorizontalOverflow);
			foreach(Color color in s_PaletteColors)
				m_ColorSelector.Panels.Add(new NColorPanel(m_ColorSelector, color, 3));
			m_ColorSelector.SelectedItemChanged += new EventHandler(OnPaletteColorSelected);
			m_PaletteViewer.ImageSelector = m_ColorSelector;
			// The layout runs once, after every palette panel has been added.
			m_ColorSelector.RearrangePanels();

			// Going through the setter makes the controls start from a default color fill.
			this.Style = new NColorFillStyle();
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
			get
			{
				NColorFillStyle colorFillStyle = new NColorFillStyle(m_ColorButton.Color);
				ComposeFillStyle(colorFillStyle);
				return colorFillStyle;
			}
			set
			{
				m_bUpdating = true;

				// A null value gives a default fill. A value of any other type fails the cast and
				// throws InvalidCastException.
				NColorFillStyle colorFillStyle = value == null ? new NColorFillStyle() : (NColorFillStyle)value;
				DecomposeFillStyle(colorFillStyle);
				m_ColorButton.Color = colorFillStyle.Color;
				// This must follow the button assignment, because the palette is matched against
				// the button's color.
				SelectPaletteColor();

				m_bUpdating = false;
			}
		}

		#region Implementation

		/// <summary>Selects the palette panel of the button's color, none when the palette lacks it.</summary>
		private void SelectPaletteColor()
		{
			int nIndex = -1;
			for(int i = 0; i < m_ColorSelector.Panels.Count; i++)
			{
				// Colors are compared by ToArgb, so a named color and an equal ARGB value match.
				// The loop does not break early, so the last match wins.
				if(((NColorPanel)m_ColorSelector.Panels[i]).Color.ToArgb() == m_ColorButton.Color.ToArgb())
					nIndex = i;
			}
			// When no palette entry matches, such as a custom color, the index is -1 and no panel
			// is selected.
			m_ColorSelector.SelectedPanelIndex = nIndex;
		}

		private void OnPaletteColorSelected(object sender, EventArgs e)
		{
			NColorPanel panel = m_ColorSelector.SelectedPanel as NColorPanel;
			// The check avoids writing the same color back when the selection was made by
			// SelectPaletteColor, which may itself raise SelectedItemChanged.
			if(panel != null && panel.Color.ToArgb() != m_ColorButton.Color.ToArgb())
				m_ColorButton.Color = panel.Color;
		}

		private void OnColorButtonColorChanged(object sender, EventArgs e)
		{
			// The palette is synced before the change is reported, so listeners see a consistent
			// editor.
			SelectPaletteColor();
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
			this.m_PaletteViewer = new NImageViewer();
			this.m_ColorLabel = new System.Windows.Forms.Label();
			this.m_ColorButton = new Nevron.UI.WinForm.Controls.NColorButton();
			this.m_MaterialButton = new Nevron.UI.WinForm.Controls.NButton();
			this.m_ImageFiltersButton = new Nevron.UI.WinForm.Controls.NButton();
			this.SuspendLayout();
			this.m_PaletteViewer.AutoScroll = true;
			this.m_PaletteViewer.Location = new System.Drawing.Point(0, 0);
			this.m_PaletteViewer.Size = new System.Drawing.Size(280, 176);
			this.m_PaletteViewer.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			this.m_ColorLabel.Location = new System.Drawing.Point(0, 184);
			this.m_ColorLabel.Size = new System.Drawing.Size(88, 22);
			this.m_ColorLabel.Text = "Color:";
			this.m_ColorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_ColorButton.Location = new System.Drawing.Point(88, 184);
			this.m_ColorButton.Name = "m_ColorButton";
			this.m_ColorButton.Size = new System.Drawing.Size(96, 22);
			this.m_ColorButton.ColorChanged += new EventHandler(this.OnColorButtonColorChanged);
			this.m_MaterialButton.Location = new System.Drawing.Point(0, 240);
			this.m_MaterialButton.Size = new System.Drawing.Size(80, 23);
			this.m_MaterialButton.Text = "Material...";
			this.m_MaterialButton.Click += new EventHandler(this.OnMaterialButtonClick);
			this.m_ImageFiltersButton.Location = new System.Drawing.Point(88, 240);
			this.m_ImageFiltersButton.Size = new System.Drawing.Size(88, 23);
			this.m_ImageFiltersButton.Text = "Image filters...";
			this.m_ImageFiltersButton.Click += new EventHandler(this.OnImageFiltersButtonClick);
			this.Controls.Add(this.m_PaletteViewer);
			this.Controls.Add(this.m_ColorLabel);
			this.Controls.Add(this.m_ColorButton);
			this.Controls.Add(this.m_MaterialButton);
			this.Controls.Add(this.m_ImageFiltersButton);
			this.Name = "NColorFillStyleEditorUC";
			this.Size = new System.Drawing.Size(280, 264);
			this.ResumeLayout(false);
		}

		#endregion

		#region Fields

		private static readonly Color[] s_PaletteColors = new Color[]
		{
			Color.White, Color.Silver, Color.Gray, Color.Black, Color.Red, Color.Maroon, Color.Yellow, Color.Olive,
			Color.Lime, Color.Green, Color.Aqua, Color.Teal, Color.Blue, Color.Navy, Color.Fuchsia, Color.Purple,
			Color.Orange, Color.Brown, Color.Pink, Color.Gold, Color.SkyBlue, Color.LightGreen, Color.Beige, Color.Transparent
		};

		private NImageSelector m_ColorSelector;
		private NImageViewer m_PaletteViewer;
		private System.Windows.Forms.Label m_ColorLabel;
		private Nevron.UI.WinForm.Controls.NColorButton m_ColorButton;
		private Nevron.UI.WinForm.Controls.NButton m_MaterialButton;
		private Nevron.UI.WinForm.Controls.NButton m_ImageFiltersButton;

		#endregion
	}
}
