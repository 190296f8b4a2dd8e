using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The palette editor page NPalette.ShowEditor shows: the palette's properties in a property
	/// grid, with Save and Load buttons for its XML file and Default for its defaults.
	/// </summary>
	[ToolboxItem(false)]
	internal class NUIPaletteEditor : NPropertyPage
	{
		internal NUIPaletteEditor(NPalette palette)
		{
			m_Palette = palette;
			m_sDescription = "Edit Palette";

			m_Grid = new PropertyGrid();
			m_Grid.Dock = DockStyle.Fill;
			m_Grid.ToolbarVisible = false;
			Controls.Add(m_Grid);
			Size = new Size(320, 360);
		}

		protected internal override void LoadContent()
		{
			m_Grid.SelectedObject = m_Palette;
		}

		public override void SetDefaults()
		{
			m_Palette.Reset();
			m_Grid.Refresh();
		}

		protected internal override NPalette GetPalette()
		{
			return m_Palette;
		}

		protected internal override bool ShowSaveButton()
		{
			return true;
		}

		protected internal override bool ShowLoadButton()
		{
			return true;
		}

		protected internal override void OnSaveButton()
		{
			m_Palette.Save();
		}

		protected internal override void LoadFromFile()
		{
			m_Palette.Load();
			m_Grid.Refresh();
		}

		internal NPalette m_Palette;
		internal PropertyGrid m_Grid;
	}
}
