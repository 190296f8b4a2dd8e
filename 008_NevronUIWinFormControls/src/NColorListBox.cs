using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI;
using Nevron.Utility;
using Nevron.UI.WinForm.Docking;

namespace Nevron.UI.WinForm.Controls
{
	[ToolboxBitmap(typeof(NColorListBox), "Resources.ToolboxBitmaps.NColorListBox.bmp")]
	[LicenseProvider(typeof(l11IIIII))]		
	public class NColorListBox : NListBox
	{
		#region Constructor
		public NColorListBox()
		{ 	
		}
		#endregion

		#region Additional Members
		
		/// <summary>
		/// Fills the control with all known colors
		/// </summary>
		public void PopulateKnownColors()
		{
			// clear the item list
			this.Items.Clear();

			// create listbox items for every known color
			foreach(KnownColor knownColor in Enum.GetValues(typeof(KnownColor)))
			{
				// Each item keeps its Color as its data, which the Color property reads back; the
				// colour's name becomes the text.
				Color fillColor = Color.FromKnownColor(knownColor);
				NListBoxItem item = new NListBoxItem(fillColor);
				item.Text = fillColor.Name; 
				this.Items.Add (item);
			}
		}
		
		/// <summary>
		/// Fills the colors with all known system colors
		/// </summary>
		public void PopulateSystemColors()
		{
			// clear the item list
			this.Items.Clear();

			// create listbox items for every known system color
			foreach(KnownColor knownColor in Enum.GetValues(typeof(KnownColor)))
			{
				Color fillColor = Color.FromKnownColor(knownColor);
				// Only colours the system theme defines are kept; PopulateWebColors keeps the
				// other ones.
				if(fillColor.IsSystemColor)
				{
					NListBoxItem item = new NListBoxItem(fillColor);
					item.Text = fillColor.Name; 
					this.Items.Add (item);
				}
			}
		}
		
		/// <summary>
		/// Fills the colors with all known Web colors
		/// </summary>
		public void PopulateWebColors()
		{
			// clear the item list
			this.Items.Clear();

			// create listbox items for every known non-system color
			foreach(KnownColor knownColor in Enum.GetValues(typeof(KnownColor)))
			{
				Color fillColor = Color.FromKnownColor(knownColor);
				if(!fillColor.IsSystemColor)
				{
					NListBoxItem item = new NListBoxItem(fillColor);
					item.Text = fillColor.Name; 
					this.Items.Add (item);
				}
			}
		}
		
		#endregion

		#region Overrides

		protected override NListBoxRenderer CreateRendererCore()
		{	 	
			// return the look specific renderer
			return new NColorListBoxRenderer(this);
		}		

		#endregion

		#region Properties

		[ 	
		Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public Color Color
		{
			get
			{
				NListBoxItem item = SelectedItem as NListBoxItem;
				
				// check item
				if(item == null)
					return Color.Empty; 
				// check data
				if(!(item.m_Tag is Color))
					return Color.Empty; 
				
				return (Color)item.m_Tag;
			}
			set
			{
				// select the first item with the same color
				for(int i = 0; i < this.Items.Count; i ++)
				{
					NListBoxItem item = this.Items[i];
					if(item.m_Tag is Color)
					{
						Color itemColor = (Color)item.m_Tag;

						// The false argument is passed through to the comparison helper unchanged.
						if(NColorHelper.AreEqual(itemColor, value, false))
						{
							this.SelectedIndex = i;
							return;
						}
					}
				}
			}
		}

		#endregion
	}
}
