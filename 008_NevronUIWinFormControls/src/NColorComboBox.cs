using System;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Represents a ComboBox control that allows for color selection.
	/// </summary>
	[LicenseProvider(typeof(NControlLicenseProvider))]
	[ToolboxBitmap(typeof(NColorComboBox), "Resources.ToolboxBitmaps.NColorComboBox.bmp")]
	public class NColorComboBox : NComboBox
	{
		#region Constructors and Destructors

		/// <summary>
		/// A constructor.
		/// </summary>
		public NColorComboBox()
		{
		}

		#endregion

		#region Overrides

		//## summary Creates and returns an instance of ComboBoxList
		//## returns NComboBoxList
		protected override NComboBoxList CreateListCore()
		{
			return new ColorComboBoxList(this);        
		}

		#endregion

		#region Public methods
		/// <summary>
		/// Populates the ColorComboBox with all known colors.
		/// </summary>
		public void PopulateKnownColors()
		{
			this.m_List.Items.Clear();
			// Enum.GetValues yields every KnownColor, system ones included, so this list mixes
			// both kinds.
			foreach(KnownColor knownColor in Enum.GetValues(typeof(KnownColor)))
			{
				Color color = Color.FromKnownColor(knownColor);

				NListBoxItem item = new NListBoxItem(color);

				item.Text = color.Name;

				this.m_List.Items.Add(item);
			}
		}
		/// <summary>
		/// Populates the ColorComboBox with all known system colors.
		/// </summary>
		public void PopulateSystemColors()
		{
			this.m_List.Items.Clear();
			foreach(KnownColor knownColor in Enum.GetValues(typeof(KnownColor)))
			{
				Color color = Color.FromKnownColor(knownColor);

				// Only system colors pass here; PopulateWebColors keeps exactly the opposite set,
				// so the two never overlap.
				if(!color.IsSystemColor)
					continue;

				NListBoxItem item = new NListBoxItem(color);

				item.Text = color.Name;

				this.m_List.Items.Add(item);
			}
		}
		/// <summary>
		/// Populates the ColorComboBox with all known web colors.
		/// </summary>
		public void PopulateWebColors()
		{
			this.m_List.Items.Clear();
			foreach(KnownColor knownColor in Enum.GetValues(typeof(KnownColor)))
			{
				Color color = Color.FromKnownColor(knownColor);

				if(color.IsSystemColor)
					continue;

				NListBoxItem item = new NListBoxItem(color);

				item.Text = color.Name;

				this.m_List.Items.Add(item);
			}
		}
		#endregion

		#region Public properties
		/// <summary>
		/// Gets or sets the selected color. This is a Runtime browsable property.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[NRunTimeBrowsable(true)]
		[Category("Nevron.ColorComboBox")]
		public Color Color
		{
			get
			{
				// No selection yields Transparent, while a selected item without a Color tag
				// yields Empty, so callers can tell the two cases apart.
				if(this.m_SelectedItem == null)
					return Color.Transparent;

				if(!(this.m_SelectedItem.Tag is Color))
					return Color.Empty;

				return (Color)this.m_SelectedItem.Tag;
			}
			set
			{ 
				// With no items there is nothing to match and the selection is left as it is.
				if(this.m_List.Items.Count == 0)
					return;

				foreach(NListBoxItem item in this.m_List.Items)
				{
					if(!(item.Tag is Color))
						continue;

					Color itemColor = (Color)item.Tag;

					// Known colors are matched by name, because different names such as a system
					// color and a web color can share the same ARGB value.
					if(itemColor.IsKnownColor)
					{
						if(itemColor.Name != value.Name)
							continue;
					}
					else if(!NColorHelper.AreEqual(itemColor, value, false))
						continue;

					// The first match wins; if nothing matches, the previous selection stays.
					this.SelectedItem = item;
					break;
				}
			}
		}
		#endregion
	}        
}
