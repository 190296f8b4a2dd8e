/*
 * Lets the user build an ordered list of image filters: a list view shows the filters, a property
 * grid edits the selected one, and a toolbar adds, deletes and reorders them. Each list item keeps
 * its filter object in Tag. The Style setter fills the list from clones of a given style's
 * filters, and the getter builds a new style from the Tags in list order. Selection changes drive
 * both the property grid and which buttons are enabled. A second class opens the image frame style
 * through a shared preview editor.
 */
using Nevron.UI.WinForm.Controls;
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Reflection;
using Nevron.GraphicsCore;
using Nevron.Utility;
namespace Nevron.Editors
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NImageFiltersStyleEditorUC : NStyleEditorUC
	{
		private ListView m_FiltersListView;
		private System.Windows.Forms.PropertyGrid PropertyGrid;
		private ToolBar m_FiltersToolBar;
		private ToolBarButton m_AddButton;
		private ToolBarButton m_DeleteButton;
		private ToolBarButton m_MoveUpButton;
		private ToolBarButton m_MoveDownButton;
		private System.Windows.Forms.Panel m_FiltersPanel;
		private System.Windows.Forms.Panel m_PropertyGridPanel;
		/// <summary>
		/// Provides the list view's small image list and the image index shown for each filter
		/// type.
		/// </summary>
		private NStudioBase m_ImageListBuilder;
		private System.ComponentModel.Container components;
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Nevron.Dom.INAttribute Style
		{
			get
			{
				// An empty list yields null rather than an empty style object.
				if (m_FiltersListView.Items.Count == 0)
				{
					return null;
				}
				Nevron.GraphicsCore.NImageFiltersStyle nImageFilterStyleCollection = new Nevron.GraphicsCore.NImageFiltersStyle();
				for (int i = 0; i < m_FiltersListView.Items.Count; i++)
				{
					ListViewItem listViewItem = m_FiltersListView.Items[i];
					((ArrayList)nImageFilterStyleCollection.Filters).Add(listViewItem.Tag);
				}
				return nImageFilterStyleCollection;
			}
			set
			{
				Nevron.GraphicsCore.NImageFiltersStyle nImageFiltersStyle = value as Nevron.GraphicsCore.NImageFiltersStyle;
				if (nImageFiltersStyle == null)
				{
					nImageFiltersStyle = new Nevron.GraphicsCore.NImageFiltersStyle();
				}
				else
				{
					// Cloning the incoming style, and each filter below, means grid edits never
					// change the caller's style until the getter result is taken.
					nImageFiltersStyle = (Nevron.GraphicsCore.NImageFiltersStyle)((Nevron.Dom.NAttribute)nImageFiltersStyle).Clone();
				}
				ColumnHeader columnHeader = new ColumnHeader();
				columnHeader.Width = m_FiltersListView.Width - 4;
				m_FiltersListView.Columns.Add(columnHeader);
				foreach (Nevron.GraphicsCore.NImageFilter filter in (ArrayList)nImageFiltersStyle.Filters)
				{
					Type type = filter.GetType();
					ListViewItem listViewItem = m_FiltersListView.Items.Add(NStringHelpers.TypeNameToName(type.ToString(), false, false), this.m_ImageListBuilder.GetImageIndexForType(type));
					listViewItem.Tag = filter.Clone();
				}
				if (m_FiltersListView.Items.Count != 0)
				{
					// Selecting the first item raises SelectedIndexChanged, which loads that
					// filter into the property grid.
					m_FiltersListView.Items[0].Selected = true;
				}
				UpdateButtons();
			}
		}
		public NImageFiltersStyleEditorUC()
		{
			// Created first because InitializeToolBar reads its image list. InitializeToolBar must
			// run after InitializeComponent because it uses the list view, and the buttons exist
			// only after it runs.
			this.m_ImageListBuilder = new NStudioBase();
			this.InitializeComponent();
			this.InitializeToolBar();
		}
		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}
		private void InitializeComponent()
		{
			m_FiltersListView = new ListView();
			PropertyGrid = new System.Windows.Forms.PropertyGrid();
			m_FiltersToolBar = new ToolBar();
			this.m_FiltersPanel = new System.Windows.Forms.Panel();
			this.m_PropertyGridPanel = new System.Windows.Forms.Panel();
			this.m_FiltersPanel.SuspendLayout();
			this.m_PropertyGridPanel.SuspendLayout();
			base.SuspendLayout();
			m_FiltersListView.Dock = DockStyle.Fill;
			m_FiltersListView.HeaderStyle = ColumnHeaderStyle.None;
			m_FiltersListView.Location = new System.Drawing.Point(0, 0);
			m_FiltersListView.MultiSelect = false;
			m_FiltersListView.Name = "FiltersListView";
			m_FiltersListView.Size = new System.Drawing.Size(160, 288);
			m_FiltersListView.TabIndex = 0;
			m_FiltersListView.View = System.Windows.Forms.View.Details;
			m_FiltersListView.SelectedIndexChanged += new System.EventHandler(this.OnFiltersListViewSelectedIndexChanged);
			PropertyGrid.CommandsVisibleIfAvailable = true;
			PropertyGrid.Dock = DockStyle.Fill;
			PropertyGrid.LargeButtons = false;
			PropertyGrid.LineColor = SystemColors.Control;
			PropertyGrid.Location = new System.Drawing.Point(0, 0);
			PropertyGrid.Name = "PropertyGrid";
			PropertyGrid.Size = new System.Drawing.Size(248, 288);
			PropertyGrid.TabIndex = 2;
			PropertyGrid.Text = "PropertyGrid";
			m_FiltersToolBar.Appearance = ToolBarAppearance.Flat;
			m_FiltersToolBar.Dock = DockStyle.Bottom;
			m_FiltersToolBar.DropDownArrows = true;
			m_FiltersToolBar.Location = new System.Drawing.Point(0, 246);
			m_FiltersToolBar.Name = "FiltersToolBar";
			m_FiltersToolBar.ShowToolTips = true;
			m_FiltersToolBar.Size = new System.Drawing.Size(160, 42);
			m_FiltersToolBar.TabIndex = 1;
			m_FiltersToolBar.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.OnFiltersToolBarButtonClick);
			this.m_FiltersPanel.Controls.Add(m_FiltersToolBar);
			this.m_FiltersPanel.Controls.Add(m_FiltersListView);
			this.m_FiltersPanel.Dock = DockStyle.Left;
			this.m_FiltersPanel.Location = new System.Drawing.Point(0, 0);
			this.m_FiltersPanel.Name = "FiltersPanel";
			this.m_FiltersPanel.Size = new System.Drawing.Size(160, 288);
			this.m_FiltersPanel.TabIndex = 0;
			this.m_PropertyGridPanel.Controls.Add(PropertyGrid);
			this.m_PropertyGridPanel.Dock = DockStyle.Fill;
			this.m_PropertyGridPanel.Location = new System.Drawing.Point(160, 0);
			this.m_PropertyGridPanel.Name = "FilterPropertyGridPanel";
			this.m_PropertyGridPanel.Size = new System.Drawing.Size(248, 288);
			this.m_PropertyGridPanel.TabIndex = 3;
			base.Controls.Add(this.m_PropertyGridPanel);
			base.Controls.Add(this.m_FiltersPanel);
			base.Name = "NImageFiltersStyleEditorUC";
			base.Size = new System.Drawing.Size(408, 288);
			base.Load += new System.EventHandler(this.OnEditorLoad);
			this.m_FiltersPanel.ResumeLayout(false);
			this.m_PropertyGridPanel.ResumeLayout(false);
			base.ResumeLayout(false);
		}
		/// <summary>
		/// With 3 items and index 2 selected, Delete and Move up are enabled and Move down is
		/// disabled. With nothing selected, all three are disabled, which guarantees the click
		/// handlers always see a valid selection.
		/// </summary>
		private void UpdateButtons()
		{
			int selectedIndex = this.GetSelectedIndex();
			if (selectedIndex == -1)
			{
				this.m_DeleteButton.Enabled = false;
				this.m_MoveDownButton.Enabled = false;
				this.m_MoveUpButton.Enabled = false;
				return;
			}
			this.m_DeleteButton.Enabled = true;
			this.m_MoveDownButton.Enabled = (selectedIndex != this.m_FiltersListView.Items.Count - 1);
			this.m_MoveUpButton.Enabled = (selectedIndex != 0);
		}
		private void SwapItems(int nIndex, int otherIndex)
		{
			// Both slots receive clones, so the original items, and their selected state, are
			// replaced; callers must select again afterwards.
			object otherItem = this.m_FiltersListView.Items[otherIndex].Clone();
			this.m_FiltersListView.Items[otherIndex] = (ListViewItem)this.m_FiltersListView.Items[nIndex].Clone();
			this.m_FiltersListView.Items[nIndex] = (ListViewItem)otherItem;
		}
		private int GetSelectedIndex()
		{
			if (this.m_FiltersListView.SelectedIndices.Count == 0)
			{
				return -1;
			}
			// MultiSelect is off, so at most one index is selected.
			return this.m_FiltersListView.SelectedIndices[0];
		}
		private void InitializeToolBar()
		{
			this.m_FiltersListView.SmallImageList = this.m_ImageListBuilder.ImageList;
			Assembly assemblyByType = base.GetType().Assembly;
			NIconInfoList iIconInfos = new NIconInfoList();
			// The icon order here defines the image indices used below: New 0, Delete 1, Up 2,
			// Down 3.
			iIconInfos.Add(new NIconInfo("Framework.New.ico", assemblyByType));
			iIconInfos.Add(new NIconInfo("Framework.Delete.ico", assemblyByType));
			iIconInfos.Add(new NIconInfo("Framework.UpArrow.ico", assemblyByType));
			iIconInfos.Add(new NIconInfo("Framework.DownArrow.ico", assemblyByType));
			this.m_FiltersToolBar.ImageList = iIconInfos.CreateImageList();
			this.m_AddButton = new ToolBarButton();
			this.m_MoveDownButton = new ToolBarButton();
			this.m_DeleteButton = new ToolBarButton();
			this.m_MoveUpButton = new ToolBarButton();
			this.m_AddButton.ImageIndex = 0;
			this.m_AddButton.ToolTipText = "Add filter";
			this.m_MoveDownButton.ImageIndex = 3;
			this.m_MoveDownButton.ToolTipText = "Move down";
			this.m_DeleteButton.ImageIndex = 1;
			this.m_DeleteButton.ToolTipText = "Delete filter";
			this.m_MoveUpButton.ImageIndex = 2;
			this.m_MoveUpButton.ToolTipText = "Move up";
			this.m_FiltersToolBar.Buttons.Add(this.m_AddButton);
			this.m_FiltersToolBar.Buttons.Add(this.m_DeleteButton);
			this.m_FiltersToolBar.Buttons.Add(this.m_MoveUpButton);
			this.m_FiltersToolBar.Buttons.Add(this.m_MoveDownButton);
		}
		private void OnFiltersListViewSelectedIndexChanged(object sender, System.EventArgs e)
		{
			int selectedIndex = this.GetSelectedIndex();
			if (selectedIndex == -1)
			{
				this.PropertyGrid.SelectedObject = null;
			}
			else
			{
				// The grid edits the Tag object directly, so changes take effect in the list's
				// filter without a copy.
				this.PropertyGrid.SelectedObject = this.m_FiltersListView.Items[selectedIndex].Tag;
			}
			this.UpdateButtons();
		}
		private void OnFiltersToolBarButtonClick(object sender, ToolBarButtonClickEventArgs e)
		{
			if (e.Button == this.m_AddButton)
			{
				NInstanceList filterTypes = new NInstanceList();
				filterTypes.Add(typeof(Nevron.GraphicsCore.NBlurImageFilter));
				filterTypes.Add(typeof(Nevron.GraphicsCore.NGlowImageFilter));
				filterTypes.Add(typeof(Nevron.GraphicsCore.NLightingImageFilter));
				filterTypes.Add(typeof(Nevron.GraphicsCore.NBevelAndEmbossImageFilter));
				NCreateObjectInstanceForm nCreateObjectInstanceForm = new NCreateObjectInstanceForm(filterTypes);
				// On cancel the method returns before UpdateButtons, leaving the list unchanged.
				if (nCreateObjectInstanceForm.ShowDialog() != DialogResult.OK)
				{
					return;
				}
				Nevron.GraphicsCore.NImageFilter nImageFilter = (Nevron.GraphicsCore.NImageFilter)nCreateObjectInstanceForm.NewObject;
				ListViewItem listViewItem = this.m_FiltersListView.Items.Add(NStringHelpers.TypeNameToName(nImageFilter.GetType().ToString(), false, false), this.m_ImageListBuilder.GetImageIndexForType(nCreateObjectInstanceForm.NewObject.GetType()));
				listViewItem.Tag = nImageFilter;
				// The new item is last, and selecting it shows the new filter in the grid through
				// the selection event.
				this.m_FiltersListView.Items[this.m_FiltersListView.Items.Count - 1].Selected = true;
			}
			else
			{
				if (e.Button == this.m_DeleteButton)
				{
					int selectedIndex = this.GetSelectedIndex();
					// The Delete button is enabled only when something is selected, so the index
					// is valid here.
					this.m_FiltersListView.Items.RemoveAt(selectedIndex);
					selectedIndex--;
					if (selectedIndex < 0)
					{
						// After removing index 0 from 3 items, the index becomes -1, so Min(0, 1)
						// = 0 selects the new first item. If the list is now empty, Min(0, -1) =
						// -1 and nothing is selected.
						selectedIndex = Math.Min(0, this.m_FiltersListView.Items.Count - 1);
					}
					if (selectedIndex != -1)
					{
						this.m_FiltersListView.Items[selectedIndex].Selected = true;
					}
				}
				else
				{
					if (e.Button == this.m_MoveUpButton)
					{
						int selectedIndex = this.GetSelectedIndex();
						int otherIndex = selectedIndex - 1;
						// The Up button is disabled at index 0, so otherIndex is at least 0.
						this.SwapItems(selectedIndex, otherIndex);
						selectedIndex--;
						this.m_FiltersListView.Items[selectedIndex].Selected = true;
					}
					else
					{
						if (e.Button == this.m_MoveDownButton)
						{
							int belowIndex = this.GetSelectedIndex() + 1;
							int selectedIndex = belowIndex - 1;
							// For a selection at 1, belowIndex is 2: items 2 and 1 swap and item 2
							// is selected, so the moved filter stays selected. The Down button is
							// disabled on the last item, so belowIndex stays in range.
							this.SwapItems(belowIndex, selectedIndex);
							this.m_FiltersListView.Items[belowIndex].Selected = true;
						}
					}
				}
			}
			this.UpdateButtons();
		}
		private void OnEditorLoad(object sender, System.EventArgs e)
		{
			NUIManager.ApplyPalette(this);
		}
	}
	/// <summary>
	/// Passes the frame style type to the base type editor.
	/// </summary>
	public class NImageFrameStyleTypeEditor : NAppearanceStyleTypeEditor
	{
		public NImageFrameStyleTypeEditor() : base(typeof(Nevron.GraphicsCore.NImageFrameStyle))
		{
		}
		public static bool Edit(Nevron.GraphicsCore.NImageFrameStyle imageFrameStyle, out Nevron.GraphicsCore.NImageFrameStyle imageFrameStyleResult)
		{
			object styleResult = null;
			// Opens NStylePreviewEditor for the frame style. The bool result comes from that
			// editor, and a null styleResult casts to a null style.
			bool result = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(Nevron.GraphicsCore.NImageFrameStyle), false, imageFrameStyle, out styleResult);
			imageFrameStyleResult = (Nevron.GraphicsCore.NImageFrameStyle)styleResult;
			return result;
		}
		public static bool Edit(Nevron.GraphicsCore.NImageFrameStyle imageFrameStyle, bool automaticStyle, out Nevron.GraphicsCore.NImageFrameStyle imageFrameStyleResult)
		{
			object styleResult = null;
			// Unlike the overload above, the caller's automaticStyle flag is passed after the
			// style itself.
			bool result = NAttributeTypeEditor.Edit(typeof(NStylePreviewEditor), typeof(Nevron.GraphicsCore.NImageFrameStyle), imageFrameStyle, automaticStyle, out styleResult);
			imageFrameStyleResult = (Nevron.GraphicsCore.NImageFrameStyle)styleResult;
			return result;
		}
	}
}
