using System;
using System.Windows.Forms;
using System.Collections;
using System.Xml.Serialization;

using Nevron.Utility;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// Lists a collection's items on the left and edits the selected one on the right, either in a
	/// PropertyGrid or in the item's own NObjectUserControl.
	/// </summary>
	public class NCollectionEditorUC : UserControl
	{
		#region Definition
		private System.Windows.Forms.ImageList m_ToolbarImageList;
		private PropertyGrid PropertyGrid;
		private NSplitter m_BottomSplitter;
		private System.Windows.Forms.ToolBarButton m_SeparatorButton;
		public System.Windows.Forms.ToolBarButton m_AddButton;
		public System.Windows.Forms.ToolBarButton m_DeleteButton;
		private System.Windows.Forms.Panel m_EditAreaPanel;
		private NSplitter Splitter;
		private System.Windows.Forms.Panel m_CollectionPanel;
		protected System.Windows.Forms.ListView ObjView;
		protected System.Windows.Forms.ToolBar ToolBar;
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Panel m_ObjectPanel;
		private ArrayList m_AllowedTypes;
		private Type m_CollectionType;
		private bool m_bUpdating;
		private ListViewItem m_EditedItem;
		#endregion
		#region Construction		
		public NCollectionEditorUC()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// The designer-created buttons are dropped and rebuilt so their image indices match
			// the two-icon list built below: 0 is New, 1 is Delete.
			ToolBar.Buttons.Clear();
			NIconInfoList iconList		= new NIconInfoList();
			System.Reflection.Assembly assembly	= this.GetType().Assembly;
			iconList.Add( new NIconInfo( "Framework.New.ico", assembly ) );
			iconList.Add( new NIconInfo( "Framework.Delete.ico", assembly ) );

			this.ToolBar.ImageList	= iconList.CreateImageList();
			m_AddButton				= new ToolBarButton();
			m_AddButton.ToolTipText = "Add";
			m_AddButton.ImageIndex	= 0;
			m_DeleteButton			= new ToolBarButton();
			m_DeleteButton.ToolTipText	= "Delete";
			m_DeleteButton.ImageIndex	= 1;
			this.ToolBar.Buttons.Add( m_AddButton );
			this.ToolBar.Buttons.Add( m_DeleteButton );										

			ColumnHeader headerColumn	= new ColumnHeader();
			// The single column is 4 pixels narrower than the view, so the text fits without a
			// horizontal scroll bar.
			headerColumn.Width	= this.ObjView.Width - 4;
			this.ObjView.Columns.Add( headerColumn );
						
			m_AllowedTypes			= new ArrayList();
			this.m_bUpdating		= false;
		}
		#endregion
		#region Disposing
		protected override void Dispose( bool disposing )
		{
			if ( disposing && components != null )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}
		#endregion
		#region Properties
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public ImageList ImageList
		{
			get
			{
				return this.ObjView.SmallImageList;
			}
			set
			{
				this.ObjView.SmallImageList = value;
			}
		}
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public NArrayList Collection
		{
			// Returns a new collection of the same runtime type holding the edited objects, in
			// view order; the objects themselves are not copied again.
			get
			{
				// write the shown user control back to its item; CollectionChanged is not raised here
				bool bUpdating = this.m_bUpdating;
				this.m_bUpdating = true;
				UpdateObject();
				this.m_bUpdating = bUpdating;

				// create the new collection with the same type 
				NArrayList objectsCopy = (NArrayList)Activator.CreateInstance( m_CollectionType );
				
				// for each item in the collection 
				for ( int i = 0; i < ObjView.Items.Count; i++ )
					objectsCopy.Add( ObjView.Items[i].Tag );
				
				// return the new collection
				return objectsCopy;
			}
			// Items are cloned on the way in, so edits stay off the caller's objects until
			// Collection is read back.
			set
			{
				// clear the view anyway
				ObjView.Items.Clear();
				
				int nCount = 0;
				// for each collection item
				m_CollectionType = value.GetType();
				// Suppresses CollectionChanged while the view is being filled, so loading a
				// collection is not reported as a user edit.
				this.m_bUpdating = true;
				// Every item must implement ICloneable, or the foreach cast throws.
				foreach ( ICloneable obj in value )
				{
					// parse the class name and put add it to the view
					ListViewItem item = this.ObjView.Items.Add( NStringHelpers.TypeNameToName( obj.GetType().ToString(), false, false ), 0 );
					// clone the object
					item.Tag = obj.Clone();
					nCount++;

				}

				// get the allowed types from the collection
				AllowedTypes_Get( value.ItemType );
				this.m_bUpdating = false;
				
				// Selects the last item; for an empty collection this passes -1, which only
				// disables Delete and clears the editor.
				SelectObject( --nCount );
			}
		}
		#endregion
		#region Events
		public event EventHandler CollectionChanged;
		/// <summary>
		/// Raised only outside a load, and only when someone has subscribed.
		/// </summary>
		protected void OnCollectionChanged( object sender, EventArgs e )
		{
			if ( CollectionChanged != null && !m_bUpdating)
				CollectionChanged( sender,e );
		}
		#endregion 
		#region Designer event handlers
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources	= new System.Resources.ResourceManager(typeof(NCollectionEditorUC));
			this.m_ToolbarImageList = new System.Windows.Forms.ImageList(this.components);			
			this.PropertyGrid = new PropertyGrid();
			this.m_BottomSplitter = new NSplitter();
			this.m_SeparatorButton = new System.Windows.Forms.ToolBarButton();
			this.m_AddButton = new System.Windows.Forms.ToolBarButton();
			this.m_DeleteButton = new System.Windows.Forms.ToolBarButton();
			this.m_EditAreaPanel = new System.Windows.Forms.Panel();
			this.m_ObjectPanel = new System.Windows.Forms.Panel();
			this.Splitter = new NSplitter();
			this.m_CollectionPanel = new System.Windows.Forms.Panel();
			this.ObjView = new System.Windows.Forms.ListView();
			this.ToolBar = new System.Windows.Forms.ToolBar();
			this.m_EditAreaPanel.SuspendLayout();
			this.m_CollectionPanel.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_ToolbarImageList
			// 
			this.m_ToolbarImageList.ImageSize = new System.Drawing.Size(16, 16);
			this.m_ToolbarImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ToolbarImageList.ImageStream")));
			this.m_ToolbarImageList.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// PropertyGrid
			// 
			this.PropertyGrid.CommandsVisibleIfAvailable = true;
			this.PropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.PropertyGrid.LargeButtons = false;
			this.PropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.PropertyGrid.Location = new System.Drawing.Point(0, 0);
			this.PropertyGrid.Name = "PropertyGrid";
			this.PropertyGrid.Size = new System.Drawing.Size(480, 304);
			this.PropertyGrid.TabIndex = 29;
			this.PropertyGrid.Text = "PropertyGrid";
			// 
			// m_BottomSplitter
			// 
			this.m_BottomSplitter.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.m_BottomSplitter.Location = new System.Drawing.Point(0, 301);
			this.m_BottomSplitter.Name = "splitter1";
			this.m_BottomSplitter.Size = new System.Drawing.Size(480, 3);
			this.m_BottomSplitter.TabIndex = 33;
			this.m_BottomSplitter.TabStop = false;
			// 
			// ToolBarButtons
			// 
			this.m_SeparatorButton.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			this.m_AddButton.ImageIndex = 0;
			this.m_AddButton.ToolTipText = "Add";
			this.m_DeleteButton.ImageIndex = 1;
			this.m_DeleteButton.ToolTipText = "Delete";			
			// 
			// m_EditAreaPanel
			// 
			this.m_EditAreaPanel.Controls.Add( this.m_ObjectPanel );
			this.m_EditAreaPanel.Controls.Add( this.Splitter );
			this.m_EditAreaPanel.Controls.Add( this.m_CollectionPanel );
			this.m_EditAreaPanel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_EditAreaPanel.Location = new System.Drawing.Point(0, 0);
			this.m_EditAreaPanel.Name = "panelEditArea";
			this.m_EditAreaPanel.Size = new System.Drawing.Size(480, 304);
			this.m_EditAreaPanel.TabIndex = 30;
			// 
			// m_ObjectPanel
			// 
			this.m_ObjectPanel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_ObjectPanel.Location = new System.Drawing.Point(108, 0);
			this.m_ObjectPanel.Name = "panelObject";
			this.m_ObjectPanel.Size = new System.Drawing.Size(372, 304);
			this.m_ObjectPanel.TabIndex = 0;
			// 
			// Splitter
			// 
			this.Splitter.Location = new System.Drawing.Point(100, 0);
			this.Splitter.Name = "Splitter";
			this.Splitter.Size = new System.Drawing.Size(8, 304);
			this.Splitter.TabIndex = 2;
			this.Splitter.TabStop = false;
			// 
			// m_CollectionPanel
			// 
			this.m_CollectionPanel.Controls.Add( this.ObjView );
			this.m_CollectionPanel.Controls.Add( this.ToolBar );
			this.m_CollectionPanel.Dock = System.Windows.Forms.DockStyle.Left;
			this.m_CollectionPanel.Location = new System.Drawing.Point(0, 0);
			this.m_CollectionPanel.Name = "panelCollection";
			this.m_CollectionPanel.Size = new System.Drawing.Size(100, 304);
			this.m_CollectionPanel.TabIndex = 1;
			// 
			// ObjView
			// 
			this.ObjView.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ObjView.FullRowSelect = true;
			this.ObjView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
			this.ObjView.HideSelection = false;
			this.ObjView.Location = new System.Drawing.Point(0, 0);
			this.ObjView.MultiSelect = false;
			this.ObjView.Name = "ObjView";
			this.ObjView.Size = new System.Drawing.Size(100, 262);
			this.ObjView.TabIndex = 2;
			this.ObjView.View = System.Windows.Forms.View.Details;
			this.ObjView.SelectedIndexChanged += new System.EventHandler(this.ObjViewSelectedIndexChanged);
			// 
			// ToolBar
			// 
			this.ToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat;
			this.ToolBar.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.ToolBar.DropDownArrows = true;
			this.ToolBar.ImageList = this.m_ToolbarImageList;
			this.ToolBar.Location = new System.Drawing.Point(0, 262);
			this.ToolBar.Name = "ToolBar";
			this.ToolBar.ShowToolTips = true;
			this.ToolBar.Size = new System.Drawing.Size(100, 42);
			this.ToolBar.TabIndex = 1;
			this.ToolBar.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.ToolBarButtonClick);
			// 
			// NCollectionEditorUC
			// 
			this.Controls.Add( this.m_BottomSplitter );
			this.Controls.Add( this.m_EditAreaPanel );
			this.Controls.Add( this.PropertyGrid );
			this.Name = "NCollectionEditorUC";
			this.Size = new System.Drawing.Size(480, 304);
			this.Load += new System.EventHandler(this.OnLoad);
			this.m_EditAreaPanel.ResumeLayout(false);
			this.m_CollectionPanel.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion 
		#region Private
		/// <summary>
		/// Gets all types allowed in the collection
		/// </summary>
		/// <param name="type">Collection type</param>
		private void AllowedTypes_Get(Type type)
		{				
			// The collection's item type always comes first, followed by each type named in its
			// XmlInclude attributes.
			m_AllowedTypes.Clear();
			// get the custom attributes
			object[] attributes		= type.GetCustomAttributes(false);
			// get their count
			int	attributesCount		= attributes.Length;
			// for each attribute
			m_AllowedTypes.Add( type );
			for ( int i = 0; i < attributesCount; i++ )
			{
				// is this applicable
				XmlIncludeAttribute includeAttribute = attributes[i] as XmlIncludeAttribute; 
				if ( includeAttribute != null && includeAttribute.Type != null )
				{
					// add the type if it's valid
					m_AllowedTypes.Add( includeAttribute.Type );
				}
			}
		}

		// updates the current property from the selected property editor
		private void UpdateProperty()
		{
			// get the selected object
			object objSelected = GetSelectedObject();
			m_EditedItem = null;
			// if no such object clear the editor
			if ( objSelected == null )
			{
				// No selection leaves the edit area empty.
				m_ObjectPanel.Controls.Clear();
			}
			else
			{
				// check if the selected object provides its own user control
				if ( objSelected is INUserControlProvider )
				{
					// The control is requested twice and only the second result is kept.
					NObjectUserControl userControl	= ((INUserControlProvider)objSelected).GetUserControl();
					userControl				= ((INUserControlProvider)objSelected).GetUserControl();
					userControl.UpdateFromObject( objSelected );
					m_EditedItem			= ObjView.Items[GetSelectedObjectIndex()];
					userControl.Dock		= DockStyle.Fill;				
					m_ObjectPanel.Controls.Clear();
					m_ObjectPanel.Controls.Add( userControl );
				}
				else
				{
					// create new PropertyGrid
					PropertyGrid grid = null;
					// The existing PropertyGrid is reused when it is already shown, so its handler
					// is not attached again on every selection change.
					if ( m_ObjectPanel.Controls.Count > 0 &&
						m_ObjectPanel.Controls[0].GetType() == typeof( System.Windows.Forms.PropertyGrid ) )
						grid = m_ObjectPanel.Controls[0] as PropertyGrid;
					if ( grid == null )
					{
						grid		= new System.Windows.Forms.PropertyGrid();
						grid.Dock	= DockStyle.Fill;
						// Removes any custom user control left from a previously selected item.
						m_ObjectPanel.Controls.Clear();
						grid.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this.OnPropertyValueChanged);
						m_ObjectPanel.Controls.Add( grid );
						NUIManager.ApplyPalette(grid);
					}

					// set the current selected object
					grid.SelectedObject = objSelected;
				}
			}
		}
		// updates the selected object from the property editor
		private void UpdateObject()
		{
			// just return if there are no Controls in the panel
			if ( m_ObjectPanel.Controls.Count == 0 )
				return;

			// we use a user control - so convert
			NObjectUserControl userControl = m_ObjectPanel.Controls[0] as NObjectUserControl;

			// if the user control is null return
			if ( userControl == null )
				return;

			// get the selected object
			// Nothing to write back when no item in the list is being edited.
			if ( m_EditedItem == null || m_EditedItem.ListView == null )
				return;
			object objSelected = m_EditedItem.Tag;

			// update the object
			userControl.UpdateObject( ref objSelected );
			m_EditedItem.Tag = objSelected;
			OnCollectionChanged( this, EventArgs.Empty );
		}
		// gets the first selected object in the list
		private int GetSelectedObjectIndex()
		{
			// cache the object count
			ListView.ListViewItemCollection items = ObjView.Items;
			// With MultiSelect off, the first selected item is the only one.
			int count = items.Count;
			
			// for each object in the list
			for ( int i = 0; i < count; i++ )
			{				 
				// if this is the selection return its index
				if ( items[i].Selected == true )
					return i;
			}

			// no object was selected
			return -1;
		}
		// gets the first selected object
		private object GetSelectedObject()
		{
			// get the index of the selected object
			int selectedIndex = GetSelectedObjectIndex();

			// check if none selected
			if ( selectedIndex == -1 )
				return null;

			// return the tag object
			return ObjView.Items[selectedIndex].Tag;
		}
		// selects the specified object
		private void SelectObject( int index )
		{            
			// disable deleting if out of range
			if ( index >= ObjView.Items.Count || index < 0 )
			{
				// An out-of-range index leaves the current selection untouched and only disables
				// Delete.
				m_DeleteButton.Enabled = false;
			}
			else
			{
				ObjView.Items[index].Selected	= true;			
				m_DeleteButton.Enabled = true;
			}
			// Called directly because the editor and the Delete state must be refreshed even when
			// the selection itself did not change.
			ObjViewSelectedIndexChanged( null, null );
		}
		#endregion
		#region Event Handlers
		/// <summary>
		/// Toolbar handler.
		/// </summary>
		/// <param name="sender"></param>
		private void ToolBarButtonClick( object sender, System.Windows.Forms.ToolBarButtonClickEventArgs e)
		{
			if (e.Button == m_AddButton)
			{
				// Adding works only when exactly one type is allowed; with XmlInclude types
				// present, Add does nothing.
				if ( m_AllowedTypes.Count == 1 )
				{
					string			strName		= NStringHelpers.TypeNameToName( m_AllowedTypes[0].ToString(), false, false );
					ListViewItem	item		= ObjView.Items.Add( strName, 0 );
					// The allowed type needs a public parameterless constructor for Activator to
					// create it.
					item.Tag					= Activator.CreateInstance( (Type)m_AllowedTypes[0] );
					SelectObject( ObjView.Items.Count - 1);
					OnCollectionChanged(sender, e);
				}
			}
			else if (e.Button == m_DeleteButton)
			{
				// cache the index of the selected object
				int selectedIndex = GetSelectedObjectIndex();
				// just return if there's no selection
				if ( selectedIndex == -1 )
					return;

				// remove the selected item
				ObjView.Items.RemoveAt( selectedIndex ); 
				// Raised before the new selection is made, so subscribers see the collection
				// without the removed item.
				OnCollectionChanged(sender, e);
				
				// Selects the previous item; after deleting the first item the new first item is
				// selected, and on an emptied list index 0 is out of range, so Delete is disabled.
				selectedIndex--;
				if ( selectedIndex < 0 )
					selectedIndex = 0;

				// select object
				SelectObject( selectedIndex );
			}
		}

		private void OnPropertyValueChanged( object sender, System.Windows.Forms.PropertyValueChangedEventArgs e )
		{
			OnCollectionChanged( sender, e );
		}

		/// <summary>
		/// ObjView handler.
		/// </summary>
		private void ObjViewSelectedIndexChanged(object sender, System.EventArgs e)
		{								
			// write the user control back to the item it was showing, once the selection has left it
			if ( m_EditedItem != null && !m_EditedItem.Selected )
				UpdateObject();
			// update the property editor
			UpdateProperty();
			// set the state of the buttons
			m_DeleteButton.Enabled	= (GetSelectedObjectIndex() == -1) ? false : true;			
		}

		/// <summary>
		/// The palette is applied at load rather than in the constructor, so it reaches the
		/// controls created in the constructor.
		/// </summary>
		private void OnLoad(object sender, System.EventArgs e)
		{
			NUIManager.ApplyPalette(this);
		}
		#endregion
	}
}
