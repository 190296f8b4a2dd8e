/*
 * A modal or embedded editor for a list of objects. On load, UpdateFromInCollection clones
 * m_CollectionIn into the working list m_Collection, builds the toolbar and list view, and selects
 * the first item. Each selected item is shown either in a property grid or in a user control that
 * the item supplies. Edits made through a user control are written back by Commit whenever the
 * selection changes or OK is pressed. OK then clones m_Collection into m_CollectionOut, so
 * m_CollectionIn is never edited. The file also has a modal point type editor and a type/name pair
 * struct.
 */
using System;
using System.Collections;
using Nevron.Utility;

namespace Nevron.Editors
{
	#region NCollectionForm
	/// <summary>
	/// NCollectionForm UsrCtrls this is the form that is used to display the
	/// collection editors.
	/// </summary>
	/// <exclude/>
	[System.ComponentModel.ToolboxItem(false)]
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public class NCollectionForm : System.Windows.Forms.Form 
	{ 
		/// <summary>
		/// The incoming collection
		/// </summary>
		public IList m_CollectionIn;
		
		/// <summary>
		/// The outgoing collection
		/// </summary>
		public IList m_CollectionOut;
		
		/// <summary>
		/// The editable collection
		/// </summary>
		public IList m_Collection;
		
		/// <summary>
		/// If the collection contains NReferenemce holders this object
		/// will be used as explicit parent for the copied references.
		/// </summary>
		public INReferenceProvider m_ExplicitParent;
		
		/// <summary>
		/// Selected object
		/// </summary>
		public int m_nSelObj;
		
		/// <summary>
		/// Copied into the form caption by UpdateFromInCollection.
		/// </summary>
		public string m_sTitle;
		
		/// <summary>
		/// These toolbar flags and tooltips are read only in UpdateFromInCollection, so they must
		/// be set before the form loads.
		/// </summary>
		public bool m_bHasToolbar;
		
		public bool m_bHasAddButton;
		
		public bool m_bHasDeleteButton;
	
		public string m_sAddButtonTooltip;
		
		public string m_sDeleteButtonTooltip;
		
		/// <summary>
		/// True while UpdateFromInCollection rebuilds the view, so Commit skips write-back for
		/// selection events raised during the rebuild.
		/// </summary>
		public bool m_bDisableObjectUpdate;

		public System.Windows.Forms.ToolBarButton DeleteButton;
		public System.Windows.Forms.ToolBarButton AddButton;

		/// <summary>
		/// Set by UpdateObject once a grid or user control sits in panelObject; while true, later
		/// UpdateObject calls only refresh that view. It is reset when the list becomes empty.
		/// </summary>
		bool m_bCollectionChanged;

		/// <summary>
		/// Tells which view is shown; Commit writes back only for the user control.
		/// </summary>
		bool m_bUserControlActive;
	
		ObjectUserControlBase m_UserControl;

		/// <summary>
		/// When bTopLevel is false, UpdateFromInCollection later hides the OK/Cancel panel so the
		/// form can be hosted as a child.
		/// </summary>
		public NCollectionForm(string sTitle, bool bTopLevel)
		{
			m_bDisableObjectUpdate = false;
			m_CollectionIn = null;
			m_CollectionOut = null;
			m_Collection = null;
			m_ExplicitParent = null;
			SetTopLevel(bTopLevel);
			m_bTopLevel = bTopLevel;
			
			InitializeComponent();
			
			m_sTitle = sTitle;
			
			m_bHasToolbar = true;
			m_bHasAddButton = true;
			m_bHasDeleteButton = true;
			
			m_sAddButtonTooltip = "Add";
			m_sDeleteButtonTooltip = "Delete";
			
			m_bCollectionChanged = false;
			m_bUserControlActive = false;
			
			m_UserControl = null;
		}

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(NCollectionForm));
			this.ButtonOK = new Nevron.UI.WinForm.Controls.NButton();
			this.AddButton = new System.Windows.Forms.ToolBarButton();
			this.DeleteButton = new System.Windows.Forms.ToolBarButton();
			this.SeparatorButton = new System.Windows.Forms.ToolBarButton();
			this.ToolbarImageList = new System.Windows.Forms.ImageList(this.components);
			this.ButtonCancel = new Nevron.UI.WinForm.Controls.NButton();
			this.panelEditArea = new System.Windows.Forms.Panel();
			this.panelObject = new System.Windows.Forms.Panel();
			this.Splitter = new Nevron.UI.WinForm.Controls.NSplitter();
			this.panelCollection = new System.Windows.Forms.Panel();
			this.ObjView = new System.Windows.Forms.ListView();
			this.ToolBar = new System.Windows.Forms.ToolBar();
			this.PropertyGrid = new System.Windows.Forms.PropertyGrid();
			this.EditAreaSeparator = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.EmptyCollectionLabel = new System.Windows.Forms.Label();
			this.panelButtons = new System.Windows.Forms.Panel();
			this.groupBox1 = new Nevron.UI.WinForm.Controls.NGroupBox();
			this.panelEditArea.SuspendLayout();
			this.panelCollection.SuspendLayout();
			this.panelButtons.SuspendLayout();
			this.SuspendLayout();
			// 
			// ButtonOK
			// 
			this.ButtonOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
			this.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.ButtonOK.Location = new System.Drawing.Point(418, 17);
			this.ButtonOK.Name = "ButtonOK";
			this.ButtonOK.TabIndex = 23;
			this.ButtonOK.Text = "OK";
			this.ButtonOK.Click += new System.EventHandler(this.OnOkClick);
			// 
			// AddButton
			// 
			this.AddButton.ImageIndex = 0;
			this.AddButton.ToolTipText = "Add";
			// 
			// DeleteButton
			// 
			this.DeleteButton.ImageIndex = 1;
			this.DeleteButton.ToolTipText = "Delete";
			// 
			// SeparatorButton
			// 
			this.SeparatorButton.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// ToolbarImageList
			// 
			this.ToolbarImageList.ImageSize = new System.Drawing.Size(16, 16);
			this.ToolbarImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ToolbarImageList.ImageStream")));
			this.ToolbarImageList.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// ButtonCancel
			// 
			this.ButtonCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
			this.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.ButtonCancel.Location = new System.Drawing.Point(499, 17);
			this.ButtonCancel.Name = "ButtonCancel";
			this.ButtonCancel.TabIndex = 24;
			this.ButtonCancel.Text = "Cancel";
			// 
			// panelEditArea
			// 
			this.panelEditArea.Controls.Add(this.panelObject);
			this.panelEditArea.Controls.Add(this.Splitter);
			this.panelEditArea.Controls.Add(this.panelCollection);
			this.panelEditArea.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panelEditArea.Location = new System.Drawing.Point(0, 0);
			this.panelEditArea.Name = "panelEditArea";
			this.panelEditArea.Size = new System.Drawing.Size(582, 355);
			this.panelEditArea.TabIndex = 22;
			// 
			// panelObject
			// 
			this.panelObject.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panelObject.Location = new System.Drawing.Point(205, 0);
			this.panelObject.Name = "panelObject";
			this.panelObject.Size = new System.Drawing.Size(377, 355);
			this.panelObject.TabIndex = 0;
			// 
			// Splitter
			// 
			this.Splitter.Location = new System.Drawing.Point(200, 0);
			this.Splitter.Name = "Splitter";
			this.Splitter.Size = new System.Drawing.Size(5, 355);
			this.Splitter.TabIndex = 2;
			this.Splitter.TabStop = false;
			// 
			// panelCollection
			// 
			this.panelCollection.Controls.Add(this.ObjView);
			this.panelCollection.Controls.Add(this.ToolBar);
			this.panelCollection.Dock = System.Windows.Forms.DockStyle.Left;
			this.panelCollection.Location = new System.Drawing.Point(0, 0);
			this.panelCollection.Name = "panelCollection";
			this.panelCollection.Size = new System.Drawing.Size(200, 355);
			this.panelCollection.TabIndex = 1;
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
			this.ObjView.Size = new System.Drawing.Size(200, 313);
			this.ObjView.TabIndex = 2;
			this.ObjView.View = System.Windows.Forms.View.Details;
			this.ObjView.SelectedIndexChanged += new System.EventHandler(this.OnListViewSelChanged);
			// 
			// ToolBar
			// 
			this.ToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat;
			this.ToolBar.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.ToolBar.DropDownArrows = true;
			this.ToolBar.ImageList = this.ToolbarImageList;
			this.ToolBar.Location = new System.Drawing.Point(0, 313);
			this.ToolBar.Name = "ToolBar";
			this.ToolBar.ShowToolTips = true;
			this.ToolBar.Size = new System.Drawing.Size(200, 42);
			this.ToolBar.TabIndex = 1;
			this.ToolBar.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.OnToolbarButtonClicked);
			// 
			// PropertyGrid
			// 
			this.PropertyGrid.CommandsVisibleIfAvailable = true;
			this.PropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.PropertyGrid.LargeButtons = false;
			this.PropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.PropertyGrid.Location = new System.Drawing.Point(203, 0);
			this.PropertyGrid.Name = "PropertyGrid";
			this.PropertyGrid.Size = new System.Drawing.Size(377, 344);
			this.PropertyGrid.TabIndex = 0;
			this.PropertyGrid.Text = "PropertyGrid";
			// 
			// EditAreaSeparator
			// 
			this.EditAreaSeparator.ImageIndex = 0;
			this.EditAreaSeparator.Location = new System.Drawing.Point(-21, -21);
			this.EditAreaSeparator.Name = "EditAreaSeparator";
			this.EditAreaSeparator.Size = new System.Drawing.Size(574, 13);
			this.EditAreaSeparator.TabIndex = 25;
			this.EditAreaSeparator.TabStop = false;
			this.EditAreaSeparator.Text = "EditAreaSeparator";
			// 
			// EmptyCollectionLabel
			// 
			this.EmptyCollectionLabel.Location = new System.Drawing.Point(0, 0);
			this.EmptyCollectionLabel.Name = "EmptyCollectionLabel";
			this.EmptyCollectionLabel.TabIndex = 0;
			this.EmptyCollectionLabel.Text = "Collection is Empty";
			this.EmptyCollectionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// panelButtons
			// 
			this.panelButtons.Controls.Add(this.ButtonCancel);
			this.panelButtons.Controls.Add(this.ButtonOK);
			this.panelButtons.Controls.Add(this.EditAreaSeparator);
			this.panelButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panelButtons.Location = new System.Drawing.Point(0, 355);
			this.panelButtons.Name = "panelButtons";
			this.panelButtons.Size = new System.Drawing.Size(582, 48);
			this.panelButtons.TabIndex = 26;
			// 
			// groupBox1
			// 
			this.groupBox1.Anchor = (((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right));
			this.groupBox1.ImageIndex = 0;
			this.groupBox1.Location = new System.Drawing.Point(8, 6);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(567, 3);
			this.groupBox1.TabIndex = 26;
			this.groupBox1.TabStop = false;
			// 
			// NCollectionForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(582, 403);
			this.Controls.Add(this.panelEditArea);
			this.Controls.Add(this.panelButtons);
			this.MinimumSize = new System.Drawing.Size(590, 430);
			this.Name = "NCollectionForm";
			this.Text = "NCollectionForm";
			this.Load += new System.EventHandler(this.OnFormLoad);
			this.panelEditArea.ResumeLayout(false);
			this.panelCollection.ResumeLayout(false);
			this.panelButtons.ResumeLayout(false);
			this.ResumeLayout(false);

		}		
		#region OnAddButtonClicked
		/// <summary>
		/// This function must be overriden for a given collection editor.
		/// It must return a new object for the outgoing collection. That 
		/// object ends up in the list after the ok button is clicked and so is it
		/// inside the real focus object.
		/// </summary>
		protected virtual object OnAddButtonClicked()
		{
			// A null return cancels the add, and OnToolbarButtonClicked shows the message of any
			// thrown exception instead of adding.
			System.Windows.Forms.MessageBox.Show("Must override");
			return null;
		}

		#endregion

		#region OnCustomButtonClicked
		/// <summary>
		/// Receives every toolbar click that is neither AddButton nor DeleteButton.
		/// </summary>
		protected virtual void OnCustomButtonClicked(object sender, System.Windows.Forms.ToolBarButtonClickEventArgs e)
		{
		}
		#endregion

		#region GetCustomButtonCount
		/// <summary>
		/// A nonzero count makes UpdateFromInCollection add a separator and then call
		/// AddCustomButtonsToToolbar.
		/// </summary>
		protected virtual int GetCustomButtonCount()
		{
			return 0;
		}
		#endregion

		#region AddCustomButtonsToToolbar
		protected virtual void AddCustomButtonsToToolbar()
		{
		}
		#endregion

		#region CanDeleteAtIndex
		/// <summary>
		/// Indicates if the object at a certain index can be deleted
		/// </summary>
		protected virtual bool CanDeleteAtIndex(int nIndex)
		{
			// Decides whether DeleteButton is enabled for the selected index.
			return true;
		}
		#endregion

		#region CreateCollection
		/// <summary>
		/// Must be overriden
		/// </summary>
		protected virtual object CreateCollection()
		{
			System.Windows.Forms.MessageBox.Show("Must override");
			return null;
		}
		#endregion

		#region GetObjectName
		/// <summary>
		/// RebuildView uses this for the list view item's text.
		/// </summary>
		protected virtual string GetObjectName(object obj, int index)
		{
			return "object";
		}
		#endregion

		#region GetImageIndex
		protected virtual int GetImageIndex(object obj, int index)
		{
			return 0;
		}
		#endregion

		#region OnSelChanged
		/// <summary>
		/// Raised after Commit on every list view selection change, and when the list becomes
		/// empty.
		/// </summary>
		protected virtual void OnSelChanged()
		{
		}
		#endregion

		#region OnCollectionCopy
		/// <summary>
		/// Called after each clone with the new copy and its source, so derived editors can adjust
		/// the copied items.
		/// </summary>
		protected virtual void OnCollectionCopy(IList colTarget, IList colSource)
		{
		}
		#endregion

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			
			base.Dispose(disposing);
		}

		#region RebuildView
		/// <summary>
		/// Adds one item per element in collection order, so a list view index equals the
		/// m_Collection index. OnListViewSelChanged relies on this.
		/// </summary>
		protected void RebuildView()
		{
			ObjView.Items.Clear();

			int index = 0;
			foreach (object obj in m_Collection)
			{
				ObjView.Items.Add(GetObjectName(obj, index), GetImageIndex(obj, index));

				index++;
			}
		}

		#endregion

		#region SelectObject
		public void SelectObject(int nIndex)
		{
			// Clamps the index: deleting item 0 yields -1, which becomes 0 here.
			if (nIndex < 0)
				nIndex = 0;

			if (ObjView.Items.Count > 0)
			{
				// Selecting the item raises SelectedIndexChanged, which loads the object through
				// OnListViewSelChanged.
				ObjView.Items[nIndex].Selected = true;
				DeleteButton.Enabled = CanDeleteAtIndex(nIndex);
			}
			else
			{
				DeleteButton.Enabled = false;
				m_nSelObj = -1;
				panelObject.Controls.Clear();
				EmptyCollectionLabel.Dock = System.Windows.Forms.DockStyle.Fill;
				panelObject.Controls.Add(EmptyCollectionLabel);
				// Cleared so the next UpdateObject builds its view again instead of refreshing the
				// removed one.
				m_bCollectionChanged = false;
				OnSelChanged();
			}
		}

		#endregion

		#region UpdateFromInCollection
		public void UpdateFromInCollection()
		{
			// A non-top-level form gets no OK/Cancel area.
			if (!m_bTopLevel)
			{
				panelButtons.Enabled = false;
				panelButtons.Visible = false;
				panelButtons.Size = new System.Drawing.Size(0, 0);
			}

			if (m_CollectionIn == null)
			{
				ToolBar.Visible = false;
				ObjView.Items.Clear();
				UpdateObject(null);
				return;
			}

			// Selection events raised by RebuildView and SelectObject below must not commit into
			// the fresh copy.
			m_bDisableObjectUpdate = true;

			// copy incoming collection
			ICloneable collection = m_CollectionIn as ICloneable;
			// Requires m_CollectionIn to be ICloneable. Editing the clone leaves the incoming list
			// untouched until OK builds m_CollectionOut.
			m_Collection = (IList)collection.Clone();

			// update references
			if (m_Collection is NReferenceHolderArrayList)
			{
				// The cloned references are rebound to m_ExplicitParent if set. Otherwise they use
				// the provider of the incoming list, which this cast requires to be a
				// NReferenceHolderArrayList too.
				if (m_ExplicitParent != null)
					((NReferenceHolderArrayList)m_Collection).UpdateReferences(m_ExplicitParent);
				else
				{
					INReferenceProvider prov = ((NReferenceHolderArrayList)m_CollectionIn).GetReferenceProvider();
					((NReferenceHolderArrayList)m_Collection).UpdateReferences(prov);
				}
			}

			OnCollectionCopy(m_Collection, m_CollectionIn);

			this.Text = m_sTitle;

			// build view
			if (m_bHasToolbar)
				ToolBar.Visible = true;
			else
				ToolBar.Visible = false;

			// Clearing first keeps repeated calls from duplicating buttons.
			ToolBar.Buttons.Clear();

			if (m_bHasAddButton)
				ToolBar.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {AddButton});

			if (m_bHasDeleteButton)
				ToolBar.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {DeleteButton});

			if (GetCustomButtonCount() != 0)
			{
				ToolBar.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {SeparatorButton});
				AddCustomButtonsToToolbar();
			}

			AddButton.ToolTipText = m_sAddButtonTooltip;
			DeleteButton.ToolTipText = m_sDeleteButtonTooltip;

			System.Windows.Forms.ColumnHeader header = new System.Windows.Forms.ColumnHeader();
			// One headerless column a few pixels narrower than the list view, holding each item's
			// name.
			header.Width = ObjView.Width - 4;
			ObjView.Columns.Clear();
			ObjView.Columns.Add(header);
			RebuildView();
			SelectObject(0);

			m_bDisableObjectUpdate = false;
		}

		#endregion

		#region UpdateOutCollection
		/// <summary>
		/// Commit runs first so pending user-control edits reach m_Collection before it is cloned
		/// into m_CollectionOut.
		/// </summary>
		public void UpdateOutCollection()
		{
			if (m_Collection == null)
				return;

			Commit();

			ICloneable collection = m_Collection as ICloneable;
			m_CollectionOut = (IList)collection.Clone();
			OnCollectionCopy(m_CollectionOut, m_Collection);
		}
		#endregion

		#region UpdateObject
		/// <summary>
		/// Once a view is shown (m_bCollectionChanged), only that view is refreshed. Otherwise the
		/// view is chosen by the object's type and placed in panelObject.
		/// </summary>
		private void UpdateObject(object obj)
		{
			if (m_bCollectionChanged)
			{
				if (m_bUserControlActive)
				{
					m_UserControl.UpdateFromObject(obj);
					return;
				}
				else
				{
					PropertyGrid.SelectedObject = obj;
					return;
				}
			}
			
			// Null with no view shown just empties the panel.
			if (obj == null)
			{
				panelObject.Controls.Clear();
				return;
			}

			if (obj is NObjWithUserControlHolder)
			{
				// get the user control
				m_UserControl = ((NObjWithUserControlHolder)obj).GetUserControl();
				// The control gets the working list and this form before it reads the object.
				m_UserControl.SetCollection(m_Collection);
				m_UserControl.SetContainer(this);

				// update user control
				m_UserControl.UpdateFromObject(obj);

				// apply UI palette
				Nevron.UI.WinForm.Controls.NUIManager.ApplyPalette(m_UserControl);

				// display user control
				m_UserControl.Dock = System.Windows.Forms.DockStyle.Fill;

				panelObject.Controls.Clear();
				panelObject.Controls.Add(m_UserControl);

				m_bUserControlActive = true;
			}
			else
			{
				// update the property grid
				PropertyGrid.SelectedObject = obj;
				PropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;

				// apply UI palette
				Nevron.UI.WinForm.Controls.NUIManager.ApplyPalette(PropertyGrid);

				// display it
				panelObject.Controls.Clear();
				panelObject.Controls.Add(PropertyGrid);

				m_bUserControlActive = false;
			}

			// Later calls now reuse the chosen view instead of rebuilding it.
			m_bCollectionChanged = true;
		}
		#endregion

		#region Commit
		private void Commit()
		{
			// No write-back while the view is rebuilding, while nothing is selected, or while the
			// property grid is shown.
			if (m_bDisableObjectUpdate)
				return;

			if (m_nSelObj == -1)
				return;

			if (!m_bUserControlActive)
				return;

			// Only user controls need an explicit write back, because the property grid edits the
			// selected object in place. The object passed by ref is stored back into
			// m_Collection, so a user control may also replace the object.
			object obj = m_Collection[m_nSelObj];
			m_UserControl.UpdateObject(ref obj);
			m_Collection[m_nSelObj] = obj;
		}

		#endregion

		#region OnFormLoad
		private void OnFormLoad(object sender, System.EventArgs e)
		{
			// apply the UI palette
			Nevron.UI.WinForm.Controls.NUIManager.ApplyPalette(this);

			// Builds the working copy and the view once the form exists.
			UpdateFromInCollection();
		}
		#endregion

		#region OnOkClick
		private void OnOkClick(object sender, System.EventArgs e)
		{
			// ButtonOK carries DialogResult.OK, so this fills m_CollectionOut as the dialog
			// closes; Cancel skips it.
			UpdateOutCollection();
		}
		#endregion

		#region OnListViewSelChanged
		private void OnListViewSelChanged(object sender, System.EventArgs e)
		{
			// Commit must run while m_nSelObj still names the previously selected item, so its
			// edits go back to the right slot.
			Commit();
			OnSelChanged();

			if (ObjView.SelectedIndices.Count == 0)
			{
				m_nSelObj = -1;
				UpdateObject(null);
				DeleteButton.Enabled = false;
				return;
			}

			m_nSelObj = ObjView.SelectedIndices[0];
			object objSel = m_Collection[m_nSelObj];

			UpdateObject(objSel);

			DeleteButton.Enabled = CanDeleteAtIndex(m_nSelObj);
		}

		#region OnToolbarButtonClicked
		/// <summary>
		/// Add and Delete edit m_Collection, then rebuild the list and select index. Any other
		/// button goes to OnCustomButtonClicked without a rebuild.
		/// </summary>
		private void OnToolbarButtonClicked(object sender, System.Windows.Forms.ToolBarButtonClickEventArgs e)
		{
			int index;

			if (e.Button == AddButton)
			{
				object obj = null;

				try
				{
					obj = OnAddButtonClicked();

					if (obj == null)
						return;
				}
				catch (Exception er)
				{
					System.Windows.Forms.MessageBox.Show(er.Message);
					return;
				}

				// Appended at the end: with 3 items the new one is at index 3 and becomes
				// selected.
				m_Collection.Add(obj);
				
				index = m_Collection.Count - 1;
			}

			else if (e.Button == DeleteButton)
			{
				// The item before the deleted one is selected next: deleting index 2 selects 1,
				// and deleting 0 gives -1, which SelectObject clamps to 0.
				index = ObjView.SelectedIndices[0] - 1;
				
				m_Collection.RemoveAt(ObjView.SelectedIndices[0]);
				
				// Any Commit raised while the view is rebuilt then skips write-back, since the old
				// index may now name a different item.
				m_nSelObj = -1;
			}
			else
			{
				OnCustomButtonClicked(sender, e);
				return;
			}
			
			RebuildView();
			SelectObject(index);
		}
		#endregion
		#endregion
		#region vars
	
		/// <summary>
		/// Set from the constructor; read in UpdateFromInCollection.
		/// </summary>
		private bool m_bTopLevel;
		private System.Windows.Forms.ImageList ToolbarImageList;
		private System.ComponentModel.IContainer components;
		private Nevron.UI.WinForm.Controls.NButton ButtonOK;
		private Nevron.UI.WinForm.Controls.NButton ButtonCancel;
		private Nevron.UI.WinForm.Controls.NSplitter Splitter;
		private Nevron.UI.WinForm.Controls.NGroupBox EditAreaSeparator;
		private System.Windows.Forms.PropertyGrid PropertyGrid;
		private System.Windows.Forms.Label EmptyCollectionLabel;
		protected System.Windows.Forms.ToolBar ToolBar;
		private System.Windows.Forms.ToolBarButton SeparatorButton;
		protected System.Windows.Forms.ListView ObjView;
		private System.Windows.Forms.Panel panelEditArea;
		private System.Windows.Forms.Panel panelCollection;
		private System.Windows.Forms.Panel panelObject;
		private Nevron.UI.WinForm.Controls.NGroupBox groupBox1;
		private System.Windows.Forms.Panel panelButtons;
		#endregion
	}
		#endregion

	#region NPointLTypeEditor
	/// <summary>
	/// NPointLTypeEditor class can be used as a Property Editor for NPointL type objects.
	/// It displays a modal dialog with which you can edit the X and Y values of the point.
	/// </summary>
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public class NPointLTypeEditor : System.Drawing.Design.UITypeEditor
	{
		#region Methods

		#region Mover Specific
		/// <summary>
		/// Overrides baseclass method.
		/// </summary>
		public override System.Drawing.Design.UITypeEditorEditStyle GetEditStyle(
			System.ComponentModel.ITypeDescriptorContext context)
		{
			return System.Drawing.Design.UITypeEditorEditStyle.Modal;
		}
		/// <summary>
		/// Overrides baseclass method.
		/// </summary>
		public override object EditValue(
			System.ComponentModel.ITypeDescriptorContext context,
			System.IServiceProvider provider,
			object inObj)
		{
			// The dialog edits a copy. The incoming point is returned unchanged unless the user
			// confirms with OK, and the dialog is disposed either way.
			NPointEditor editor = new NPointEditor(Nevron.GraphicsCore.NMeasurementSystemManager.ProvideMeasurementSystemManager(context));
			Nevron.GraphicsCore.NPointL pt = (Nevron.GraphicsCore.NPointL)inObj;
			try
			{
				editor.Point = pt;
				if (editor.ShowDialog() == System.Windows.Forms.DialogResult.OK)
					pt = editor.Point;
			}
			finally
			{
				editor.Dispose();
			}
			return pt;
		}

		#endregion
		#endregion

	}
	#endregion

	#region NTypeNamePair
	/// <summary>
	/// UsrCtrls class that holds a type and a type name.
	/// </summary>
	/// <exclude/>
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public struct NTypeNamePair
	{
		#region NTypeNamePair
		public NTypeNamePair(Type type, string typeName)
		{
			Type = type;
			TypeName = typeName;
		}

		#endregion

		#region Fields
		/// <summary>
		/// Holds the type
		/// </summary>
		public Type Type;
		
		/// <summary>
		/// Holds the type name
		/// </summary>
		public string TypeName;
		#endregion

		#region TypeToName
		/// <summary>
		/// TypeName is derived from type.ToString() through NStringHelpers.TypeNameToName, so type
		/// must not be null.
		/// </summary>
		public NTypeNamePair(Type type)
		{
			Type = type;
			TypeName = Nevron.Utility.NStringHelpers.TypeNameToName(type.ToString(), false, false);
		}

		#endregion
	}
	#endregion
}
