using System;

using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Security.Permissions;

using Nevron.UI;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Docking;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The drop-down list of a NComboBox.
	/// </summary>
	[ToolboxItem(false)]
	public class NComboBoxList : NListBox
	{
		public NComboBoxList(NComboBox parent)
		{
			this.Dock = DockStyle.Fill;
			this.Border.Style = BorderStyle3D.Flat;
			this.TabStop = false;
			m_Parent = parent;
		}

		#region Constants
		private const int WM_LBUTTONDOWN = 0x0201;
		private const int WM_LBUTTONDBLCLK = 0x0203;
		private const int SW_SHOWNA = 8;
		#endregion

		#region Overrides

		protected internal override bool ShouldDrawItemRect(NListBoxItem item)
		{
			return item.m_bSelected;
		}

		protected override ListBox.ObjectCollection CreateItemCollection()
		{
			return base.CreateItemCollection() as NListBoxItemCollection;
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);

			// correct the selection if necessary
			int index = this.IndexFromPoint(e.X, e.Y);
			// Hovering moves the selection, so the highlighted entry follows the mouse; points
			// outside any item keep the current selection.
			if(index != -1)
				this.SelectedIndex = index;
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			
			if(e.Button != MouseButtons.Left)
				return;
			
			// get the item at the point
			Point pt = new Point(e.X, e.Y);
			int itemIndex = this.IndexFromPoint(pt);

			// A release outside any item neither closes the list nor changes the selection.
			if(itemIndex == -1)
				return;
			

			// if the check box itself has been clicked, return
			if(this.CheckBoxes)
			{
				NListBoxItem item = this.Items[itemIndex]; 
				// A click on an item's check box only toggles it and keeps the list open.
				if(this.GetCheckRect(item).Contains(pt))
					return; 
			}

			// return if the selected index has been changed
			if(m_Parent.m_bDisposed)
				return;

			// set the new selection and exit the loop
			m_Parent.ExitLoop();
			
			// raise the selection changed event
			m_Parent.OnSelectedIndexChanged();
		}

		protected override void WndProc(ref Message m)
		{
			switch(m.Msg)
			{
				// Button-down messages are swallowed so pressing does not select or take focus;
				// selection happens on mouse-up.
				case WM_LBUTTONDOWN:
				case WM_LBUTTONDBLCLK:
					break;
				default : 
					base.WndProc (ref m);
					break;
			}
		}

		protected override NListBoxRenderer CreateRendererCore()
		{
			return new NComboBoxRenderer(this);
		}

		public override void Refresh()
		{
			base.Refresh ();

			// While the parent's flag is set, the parent is not repainted along with the list.
			if(m_Parent != null && !m_Parent.m_bDisposed)
				m_Parent.Invalidate(true);
		}
		#endregion

		#region Implementation

		/// <summary>
		/// Show this list box at the specified location.
		/// </summary>
		/// <param name="pt"></param>
		internal void Show(Point pt)
		{
			this.Location = pt;
			
			// SW_SHOWNA shows the window without activating it, so focus stays in the combo box.
			NUser32.ShowWindow(this.Handle, SW_SHOWNA);
		}

		/// <summary>
		/// Show this list box in the specified rectagle.
		/// </summary>
		/// <param name="r"></param>
		internal void Show(Rectangle r)
		{
			this.Bounds = r;
			
			NUser32.ShowWindow(this.Handle, SW_SHOWNA);
		}

		#endregion
	
		#region Fields
		[
		Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public NListBoxItemCollection Items
		{
			get
			{
				return base.Items;
			}
		}

		[NonSerialized]
		internal NComboBox m_Parent;
		#endregion

		#region Implementation

		private void OnItemsChanged(object sender, EventArgs e)
		{
			// Clearing this cached value on the parent makes it recompute after the items change.
			m_Parent.m_SelectedItem = null;
			m_Parent.Refresh();
		}

		/// <summary>
		/// Create the window handle.
		/// </summary>
		internal void CreateListHandle()
		{
			this.CreateHandle ();
		}
		
		/// <summary>
		/// Destroy the window handle.
		/// </summary>
		internal void DestroyListHandle()
		{
			this.DestroyHandle ();
		}

		#endregion	
	}
}
