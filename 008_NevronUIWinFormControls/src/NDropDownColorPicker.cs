/*
 * Wraps a color pane and a "More Colors..." command in a popup menu window and reports the picked
 * color through ColorChanged. Show loads the current color into the pane and saves it as the
 * previous color before opening. Picking in the pane, or accepting the color dialog, stores the
 * new color and raises ColorChanged. The pane must stay the first item, because Show reaches it by
 * index.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Summary description for NDropDownColorPicker.
	/// </summary>
	/// <remarks>
	/// This is an internal class and serves as a base for all components that offer
	/// color selection drop down capabilities.
	/// </remarks> 
	[ToolboxItem(false)]
	internal class NDropDownColorPicker : NPopupMenuWindow
	{
		#region Constructors
		internal NDropDownColorPicker()
		{
			m_Color = Color.Transparent;
			m_DropAnimation = true;

			// add a color pane item
			NColorPaneGroup pane = new NColorPaneGroup();
			((NColorPane)pane.m_Control).ColorChanged += new EventHandler(OnColorPickerChanged);
			// The pane is added first because Show casts m_items[0] to NColorPaneGroup, so
			// inserting any item before it breaks Show.
			m_items.Add(pane);
			// add a more item
			NCommand more = new NCommand();
			more.Click += new CommandEventHandler(OnMoreClick);
			more.m_Properties.m_sText = "&More Colors...";
			more.m_Properties.m_bIsSubCommand = true;
			more.m_Properties.m_bShouldPendOpeningSubCommands = false;
			m_items.Add(more);

			this.m_bAnimatePointer = false;
		}
		#endregion

		#region Events handling
		static NDropDownColorPicker()
		{
		}

		/// <summary>
		/// This event is fired when the current color changes.
		/// </summary>		
		public event EventHandler ColorChanged
		{
			add
			{
				this.Events.AddHandler(EVENT_COLOR_CHANGED, value);
			}
			remove
			{
				this.Events.RemoveHandler(EVENT_COLOR_CHANGED, value);
			}
		}
		#endregion
		
		#region Methods

		public override void Show(Point pt)
		{
			NColorPaneGroup colorPane = (NColorPaneGroup)m_items[0];
			NColorPane pane = colorPane.m_Control as NColorPane;
			// Syncs the pane to the current color, so it shows a color that was set through the
			// Color property.
			pane.SetColor(this.m_Color);

			m_PrevColor = m_Color;
			
			base.Show (pt);
		}

		internal protected void OnColorChanged()
		{
			EventHandler handler = Events[EVENT_COLOR_CHANGED] as EventHandler;
			if(handler != null)
				handler(this, EventArgs.Empty);
		}
		#endregion

		#region Public Properties

		public Color Color
		{
			get
			{
				return m_Color;
			}
			set
			{
				// Setting an equal color neither stores it nor raises ColorChanged.
				if(NColorHelper.AreEqual(m_Color, value, true))
					return;

				m_Color = value;

				this.OnColorChanged();
			}
		}
		#endregion

		#region Event Handling

		private void OnColorPickerChanged(object sender, EventArgs e)
		{
			NColorPane pane = sender as NColorPane;
			// Writes the field directly and skips the Color setter's equality check, so a pick in
			// the pane raises ColorChanged even when the color is unchanged.
			m_Color = pane.m_Color;
			ExitLoop();
			OnColorChanged();
		}


		private void OnMoreClick(object sender, CommandEventArgs e)
		{
			NColorDialog dlg = new NColorDialog(this.m_Color);
			NUIManager.ApplyPalette(dlg, this.m_Renderer.m_Palette);

			DialogResult dr = dlg.ShowDialog();
			if(dr == DialogResult.OK)
			{
				// This goes through the setter, so ColorChanged fires only if the dialog color
				// differs; Cancel leaves the color as it was.
				this.Color = dlg.Color;
			}
		}
		#endregion

		#region Members
		internal Color m_Color;
		internal Color m_PrevColor;
		internal bool m_DropAnimation;
		internal bool m_bAnimatePointer;
		#endregion

		#region Events Constants

		private static readonly object EVENT_COLOR_CHANGED = new object();
		#endregion
	}

}
