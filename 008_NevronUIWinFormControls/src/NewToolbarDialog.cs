/*
 * Dialog that asks for a new toolbar's name, dock side and whether it is a menu bar, then adds the
 * toolbar to the given collection. On load it applies the manager's palette, selects Top and
 * proposes a "Custom N" name. OK requires a non-empty name, refuses a second menu bar and rejects
 * a name already in use. It then creates the toolbar directly or, when the manager's command bars
 * flag is set, through the designer host inside a transaction with change notifications.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	internal class NewToolbarDialog : NForm
	{
		#region Constructor

		internal NewToolbarDialog(NDockingToolbarCollection coll)
		{
			InitializeComponent();

			Sizable = false;
			ShowCaptionImage = false;
		
			FormBorderStyle = FormBorderStyle.FixedDialog;
			this.m_Collection = coll;
			// This flag decides which creation path CreateToolbar takes.
			this.IsDesignMode = coll.m_pManager.m_bIsCommandBars;
		}

		#endregion

		#region Overriden Methods
	
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if(components != null)
					components.Dispose();
			}
			
			base.Dispose (disposing);
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad (e);

			NUIManager.ApplyPalette (this, this.m_Collection.m_pManager.m_Palette);
			this.m_cbDock.SelectedIndex = 0;

			this.m_tbName.Text = CreateName();
		}

		protected override void OnClosed(EventArgs e)
		{
			base.OnClosed (e);
		}

		#region Non UI

		internal override void InitializeLayout()
		{
		}

		#endregion

		#endregion

		#region Event Handlers

		private void On_Cancel( object sender, EventArgs e )
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}

		private void On_OK(object sender, EventArgs e)
		{
			if(m_tbName.Text.Length == 0)
			{
				MessageBox.Show("Please, enter a toolbar name!", "Nevron CommandBars", 
					MessageBoxButtons.OK, MessageBoxIcon.Error); 
				
				return;
			}
			
			
			// Only one menu bar is allowed per collection. Clearing the check box fires
			// On_MenuBarClick, which puts a "Custom N" name back in the text box.
			if ( this.m_cbMenuBar.Checked && this.m_Collection.GetMenu() != null)
			{
				MessageBox.Show("The Framework already has a MenuBar!", "Nevron.CommandBars", 
					MessageBoxButtons.OK, MessageBoxIcon.Error); 
				m_cbMenuBar.Checked = false;
				return;
			}

			string sName = m_tbName.Text;

			// Names are compared exactly, so "Custom 1" and "custom 1" count as different.
			for(int i = 0; i < this.m_Collection.Count; i++)
			{
				NToolbar pToolbar = this.m_Collection[i];
				if ( pToolbar.Text == sName )
				{
					MessageBox.Show( "A toolbar with the same name already exists! Please, type another name!", "New Toolbar",
						MessageBoxButtons.OK, MessageBoxIcon.Error ); 
					
					m_tbName.Select();
					return;
				}
			}

			this.CreateToolbar();

			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private void On_MenuBarClick(object sender, EventArgs e)
		{
			if (this.m_cbMenuBar.Checked)
				this.m_tbName.Text = "Menu Bar";
			else
				this.m_tbName.Text = CreateName();
		
			this.m_tbName.Focus();
			this.m_tbName.SelectAll();
		}

		#endregion

		#region Internal methods

		internal void CreateToolbar() 
		{
			NDockingToolbar newToolbar;
			bool bIsMenu = m_cbMenuBar.Checked;

			System.Windows.Forms.DockStyle m_nDockStyle = this.GetDockStyle();

			if (!this.IsDesignMode)
			{					
				if (bIsMenu)
					newToolbar = new NMenuBar( m_Collection.m_pManager);
				else 
					newToolbar = new NDockingToolbar( m_Collection.m_pManager );

				newToolbar.AllowDrop = NCommandBarsManager.s_bAllowDragUndockBars;
				
				newToolbar.Text = m_tbName.Text;
				newToolbar.m_DockStyle = m_nDockStyle;
				m_Collection.Add(newToolbar);	
				return;
			}

			IDesignerHost designerHost = 
				this.m_Collection.m_pManager.GetServiceInternal(typeof(IDesignerHost)) as IDesignerHost;

			// In this path the toolbar is created by the designer host so it belongs to the design
			// surface. The changing/changed notifications around the add let the designer record
			// the manager's change, and the transaction groups it into one undo unit.
			DesignerTransaction transaction = designerHost.CreateTransaction("Add Toolbar");

			IComponentChangeService changeService = 
				this.m_Collection.m_pManager.GetServiceInternal(typeof(IComponentChangeService)) as IComponentChangeService;

			changeService.OnComponentChanging(this.m_Collection.m_pManager, null);

			if (bIsMenu)
				newToolbar = designerHost.CreateComponent(typeof(NMenuBar)) as NMenuBar;
			else 
				newToolbar = designerHost.CreateComponent(typeof(NDockingToolbar)) as NDockingToolbar;

			newToolbar.Text = m_tbName.Text;

			// Designer-created toolbars always allow drop, while runtime ones follow the manager's
			// static setting.
			newToolbar.AllowDrop = true;	
			newToolbar.m_DockStyle = m_nDockStyle;

			this.m_Collection.Add(newToolbar);

			changeService.OnComponentChanged(this.m_Collection.m_pManager, null, null, null);
			transaction.Commit();
		}

		internal System.Windows.Forms.DockStyle GetDockStyle()
		{
			// Indexes follow the order of the dock list items: Top, Left, Bottom, Right. Any other
			// index, including -1 when nothing is selected, falls back to Top.
			switch (m_cbDock.SelectedIndex)
			{
				case 0:
					return System.Windows.Forms.DockStyle.Top;
				case 1:
					return System.Windows.Forms.DockStyle.Left;
				case 2:
					return System.Windows.Forms.DockStyle.Bottom;
				case 3:
					return System.Windows.Forms.DockStyle.Right;
			}
			return System.Windows.Forms.DockStyle.Top;
		}

		internal string CreateName()
		{
			NDockingToolbar newToolbar;
			int count = 1;
			
			// count the number of user-defined toolbars
			for (int i=0; i < m_Collection.Count; i++)
			{
				newToolbar = m_Collection[i];
				// Every existing toolbar whose text contains "Custom" raises the number, so with
				// "Custom 1" and "Custom 2" present the proposal is "Custom 3"; uniqueness is
				// checked later in On_OK.
				if (newToolbar.Text.IndexOf("Custom") != -1) count++;
			}

			return "Custom " + count.ToString(); 
		}

		#endregion

		#region Component Designer generated code
		
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.label1 = new System.Windows.Forms.Label();
			this.imageList1 = new System.Windows.Forms.ImageList( this.components );
			this.m_Ok = new NButton();
			this.m_Cancel = new NButton();
			this.m_tbName = new NTextBox();
			this.m_cbDock = new NComboBox();
			this.label2 = new System.Windows.Forms.Label();
			this.m_cbMenuBar = new NCheckBox();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 8);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(100, 24);
			this.label1.TabIndex = 0;
			this.label1.Text = "Toolbar &Name:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// imageList1
			// 
			this.imageList1.ImageSize = new System.Drawing.Size(16, 16);
			this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// m_Ok
			// 
			this.m_Ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_Ok.Location = new System.Drawing.Point(56, 144);
			this.m_Ok.Name = "m_Ok";
			this.m_Ok.Size = new System.Drawing.Size(80, 24);
			this.m_Ok.TabIndex = 2;
			this.m_Ok.Text = "&OK";
			this.m_Ok.Click += new System.EventHandler(this.On_OK);
			// 
			// m_Cancel
			// 
			this.m_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.m_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_Cancel.Location = new System.Drawing.Point(144, 144);
			this.m_Cancel.Name = "m_Cancel";
			this.m_Cancel.Size = new System.Drawing.Size(80, 24);
			this.m_Cancel.TabIndex = 3;
			this.m_Cancel.Text = "&Cancel";
			this.m_Cancel.Click += new System.EventHandler(this.On_Cancel);
			// 
			// m_tbName
			// 
			this.m_tbName.Location = new System.Drawing.Point(8, 32);
			this.m_tbName.Name = "m_tbName";
			this.m_tbName.Size = new System.Drawing.Size(216, 21);
			this.m_tbName.TabIndex = 0;
			this.m_tbName.Text = "";
			// 
			// m_cbDock
			// 
			this.m_cbDock.ListProperties.ColumnOnLeft = false;
			this.m_cbDock.Location = new System.Drawing.Point(8, 112);
			this.m_cbDock.Name = "m_cbDock";
			this.m_cbDock.Size = new System.Drawing.Size(216, 22);
			this.m_cbDock.TabIndex = 1;
			this.m_cbDock.Text = "nComboBox1";
			this.m_cbDock.Items.AddRange(new NListBoxItem[] {
				new NListBoxItem(-1, "Top", false),
				new NListBoxItem(-1, "Left", false),
				new NListBoxItem(-1, "Bottom", false),
				new NListBoxItem(-1, "Right", false)});
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 88);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(56, 24);
			this.label2.TabIndex = 3;
			this.label2.Text = "&Dock:";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// m_cbMenuBar
			// 
			this.m_cbMenuBar.Location = new System.Drawing.Point(8, 56);
			this.m_cbMenuBar.Name = "m_cbMenuBar";
			this.m_cbMenuBar.Size = new System.Drawing.Size(96, 24);
			this.m_cbMenuBar.TabIndex = 2;
			this.m_cbMenuBar.Text = "&Menu Bar";
			this.m_cbMenuBar.CheckedChanged += new System.EventHandler(this.On_MenuBarClick);
			// 
			// NewToolbarDialog
			// 
			this.AcceptButton = this.m_Ok;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.m_Cancel;
			this.ClientSize = new System.Drawing.Size(234, 176);
			this.Controls.Add(this.m_cbMenuBar);
			this.Controls.Add(this.m_tbName);
			this.Controls.Add(this.m_Cancel);
			this.Controls.Add(this.m_Ok);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.m_cbDock);
			this.Controls.Add(this.label1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NNewToolbarEditor";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "New Toolbar";
			this.ResumeLayout(false);

		}
		#endregion
		
		#region Component Designer generated

		private System.Windows.Forms.Label label1;
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.ImageList imageList1;
		[NonSerialized]
		internal NDockingToolbarCollection m_Collection;

		#endregion

		private NButton m_Ok;
		private NButton m_Cancel;
		private NTextBox m_tbName;
		private System.Windows.Forms.Label label2;
		private NCheckBox m_cbMenuBar;
		private NComboBox m_cbDock;
		internal bool IsDesignMode;
	}
}
