using System;
using System.Collections;
using System.Reflection;
using System.Windows.Forms;
using Nevron.Dom;
using Nevron.Dom.Tests;
using Nevron.Editors;
using Nevron.UI.WinForm.Controls;
using Nevron.Utility;
using Xunit;

namespace Nevron.Editors.Tests
{
	// An element that brings its own editor, as the splitter and tab editors host it.
	public class TEditableElement : TElement, INDomEditableNode
	{
		public TEditableElement(string name) : base(name) { }
		public INDomNodeEditor DomNodeEditor { get { return new NNodePropertyGridEditorUC(); } }
	}

	public class TNewElement : TElement
	{
		public TNewElement() : base("new") { }
	}

	public class TOtherElement : TElement
	{
		public TOtherElement() : base("other") { }
	}

	public class TItem : ICloneable
	{
		public string Name = "item";
		public object Clone() { return MemberwiseClone(); }
	}

	public class TItemList : NArrayList
	{
		public override Type ItemType { get { return typeof(TItem); } }
	}

	// An item that brings its own user control, which keeps the value until it is written back.
	public class TEditedItem : ICloneable, INUserControlProvider
	{
		public int Value;
		public object Clone() { return MemberwiseClone(); }
		public NObjectUserControl GetUserControl() { return new TEditedItemControl(); }
	}

	public class TEditedItemControl : NObjectUserControl
	{
		public int Value;
		public override void UpdateFromObject(object obj) { Value = ((TEditedItem)obj).Value; }
		public override void UpdateObject(ref object obj) { ((TEditedItem)obj).Value = Value; }
	}

	public class TEditedItemList : NArrayList
	{
		public override Type ItemType { get { return typeof(TEditedItem); } }
	}

	// A user control of the caller's for an item that brings none of its own.
	public class TRenameControl : NObjectUserControl
	{
		public override void UpdateObject(ref object obj) { ((TItem)obj).Name = "edited"; }
	}

	public class TItemCollectionForm : NCollectionForm
	{
		public TItemCollectionForm() : base("Items", true) { }
		protected override object OnAddButtonClicked() { return new TItem(); }
		protected override string GetObjectName(object obj, int index) { return ((TItem)obj).Name; }
	}

	public class DomEditorTests
	{
		readonly Dialogs m_Dialogs = new Dialogs();

		// The node editor host with the list-view editor; the new, move-down and delete commands
		// change the model and the list alike, and each is offered only where it can run.
		[Fact]
		public void ListViewCommandsEditTheModelAndTheList()
		{
			TElement root = new TElement("root", new TElement("a"), new TElement("b"));
			using (NDomEditorHostForm form = new NDomEditorHostForm())
			{
				NNodeCompositeEditorUC editor = new NNodeCompositeEditorUC();
				form.DomNodeEditor = editor;
				form.Node = root;
				NDomListViewEditorUC listEditor = editor.DomListViewEditorUC;
				NListBoxCommandBuilder builder = new NListBoxCommandBuilder();
				builder.InsertCommand(0, new NNewTypedNodeCommand("New", typeof(TNewElement)));
				listEditor.DomEditorCommandBuilder = builder;

				m_Dialogs.On<NDomEditorHostForm>(dialog =>
				{
					NListBox list = listEditor.DomListBoxBrowserUC.ListBox;
					NCommand[] buttons = Dialogs.Field<NCommand[]>(listEditor, "m_ToolbarCommands");
					NCommand add = buttons[0], delete = buttons[1], down = buttons[2];
					Assert.Equal("New", add.Properties.TooltipText);
					Assert.Equal(new[] { "a", "b" }, Texts(list));
					Assert.False(delete.Enabled);

					add.PerformClick();
					Assert.Equal(new[] { "a", "b", "new" }, Names(root));
					Assert.Equal(new[] { "a", "b", "new" }, Texts(list));
					Assert.Equal(2, list.SelectedIndex);
					Assert.True(delete.Enabled);
					Assert.False(down.Enabled);

					list.SelectedIndex = 0;
					Assert.True(down.Enabled);
					down.PerformClick();
					Assert.Equal(new[] { "b", "a", "new" }, Names(root));
					Assert.Equal(new[] { "b", "a", "new" }, Texts(list));
					Assert.Same(root.GetChildAt(1), listEditor.SelectedNode);

					delete.PerformClick();
					Assert.Equal(new[] { "b", "new" }, Names(root));
					Assert.Equal(new[] { "b", "new" }, Texts(list));
					Assert.Equal(0, list.SelectedIndex);
					Dialogs.Click(dialog, "OKButton");
				});
				Assert.Equal(DialogResult.OK, form.ShowDialog());
				m_Dialogs.Check();
			}
		}

		// The splitter editor hosts the editor of the selected child; a child without one leaves it empty.
		[Fact]
		public void SplitterEditorHostsTheSelectedChildsEditor()
		{
			TEditableElement a = new TEditableElement("a");
			TElement root = new TElement("root", a, new TElement("b"));
			using (Form form = new Form())
			{
				NNodeCompositeEditorUC editor = new NNodeCompositeEditorUC();
				editor.Dock = DockStyle.Fill;
				form.Controls.Add(editor);
				editor.Node = root;
				form.Show();
				Panel nodeHost = Dialogs.Field<Panel>(editor, "NodeHostPanel");

				editor.DomListViewEditorUC.SelectedNode = a;
				NNodePropertyGridEditorUC childEditor = Assert.IsType<NNodePropertyGridEditorUC>(Assert.Single(nodeHost.Controls));
				Assert.Same(a, childEditor.Node);

				editor.DomListViewEditorUC.SelectedNode = root.GetChildAt(1);
				Assert.Empty(nodeHost.Controls);
			}
		}

		// The tree variant of the splitter editor does the same from its tree, whose toolbar runs the node
		// commands (delete, move up, move down) on the selected node.
		[Fact]
		public void TreeSplitterEditorHostsTheChildsEditorAndRunsTheNodeCommands()
		{
			TEditableElement a = new TEditableElement("a");
			TElement b = new TElement("b");
			TElement root = new TElement("root", a, b);
			using (Form form = new Form())
			{
				NNodeCompositeTreeEditorUC editor = new NNodeCompositeTreeEditorUC();
				editor.Dock = DockStyle.Fill;
				form.Controls.Add(editor);
				editor.Node = root;
				form.Show();
				Panel nodeHost = Dialogs.Field<Panel>(editor, "NodeHostPanel");
				NCommand[] buttons = Dialogs.Field<NCommand[]>(editor.DomTreeEditor, "m_ToolbarCommands");
				Assert.Equal(new[] { "Delete", "Move up", "Move down" }, Array.ConvertAll(buttons, c => c.Properties.TooltipText));

				editor.DomTreeEditor.SelectedNode = a;
				Assert.Same(a, Assert.IsType<NNodePropertyGridEditorUC>(Assert.Single(nodeHost.Controls)).Node);
				Assert.False(buttons[1].Enabled);
				buttons[2].PerformClick();
				Assert.Equal(new[] { "b", "a" }, Names(root));
				Assert.False(buttons[2].Enabled);
				buttons[1].PerformClick();
				Assert.Equal(new[] { "a", "b" }, Names(root));

				editor.DomTreeEditor.SelectedNode = b;
				Assert.Empty(nodeHost.Controls);
				buttons[0].PerformClick();
				Assert.Equal(new[] { "a" }, Names(root));
			}
		}

		// The tab editor shows the node's properties and one tab per child that has its own editor.
		[Fact]
		public void TabEditorShowsOneTabPerEditableChild()
		{
			TElement root = new TElement("root", new TEditableElement("a"), new TElement("b"), new TEditableElement("c"));
			using (NNodeContainerTabEditorUC editor = new NNodeContainerTabEditorUC())
			{
				editor.Node = root;
				NTabControl tabs = Dialogs.Field<NTabControl>(editor, "TabControl");
				Assert.Equal(3, tabs.TabPages.Count);
				Assert.Equal("General", tabs.TabPages[0].Text);
				Assert.Equal("a", tabs.TabPages[1].Text);
				Assert.Equal("c", tabs.TabPages[2].Text);
				Assert.Same(root, ((NNodePropertyGridEditorUC)tabs.TabPages[0].Controls[0]).Node);
			}
		}

		// The browser host gives back the node chosen in its browser; a double click accepts it.
		[Fact]
		public void BrowserHostReturnsTheChosenNode()
		{
			TElement b = new TElement("b");
			TElement root = new TElement("root", new TElement("a"), b);
			using (NDomBrowserHostForm form = new NDomBrowserHostForm())
			{
				NDomTreeBrowserUC browser = new NDomTreeBrowserUC();
				form.HostBrowser(browser);
				browser.Node = root;
				m_Dialogs.On<NDomBrowserHostForm>(dialog =>
				{
					browser.SelectedNode = b;
					Assert.Same(b, browser.SelectedNode);
					typeof(Control).GetMethod("OnDoubleClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(browser.DomTreeView, new object[] { EventArgs.Empty });
				});
				Assert.Equal(DialogResult.OK, form.ShowDialog());
				m_Dialogs.Check();
				Assert.Same(b, browser.SelectedNode);

				browser.SelectedObjectFilter = new TNameFilter("a");
				Assert.Null(browser.SelectedNode);
			}
		}

		// The create-object dialog lists the offered types and makes one of the chosen type; the new-node
		// command adds it to the selected element in the model and the tree. Cancel adds nothing.
		[Fact]
		public void NewNodeIsMadeOfTheTypeChosenInTheDialog()
		{
			TElement root = new TElement("root", new TElement("a"));
			NInstanceList types = new NInstanceList();
			types.Add(typeof(TNewElement));
			types.Add(typeof(TOtherElement));
			NNewCollectionNodeCommand command = new NNewCollectionNodeCommand("Add element", types);
			using (TreeView treeView = new TreeView())
			using (NDomTreeNodeBuilder nodeBuilder = new NDomTreeNodeBuilder())
			{
				new NNodeTreeBuilder(nodeBuilder, root, new NTrueFilter()).BuildTree(treeView);
				NTreeEventInfo info = new NTreeEventInfo(nodeBuilder, treeView);
				treeView.SelectedNode = treeView.Nodes[0];
				Assert.True(command.CanExecute(ref info));

				m_Dialogs.On<NCreateObjectInstanceForm>(dialog =>
				{
					Assert.Equal("Add element", dialog.Text);
					NListBox list = Dialogs.Field<NListBox>(dialog, "AvailableTypesListBox");
					Assert.Equal(2, list.Items.Count);
					Assert.Equal(0, list.SelectedIndex);
					list.SelectedIndex = 1;
					Dialogs.Click(dialog, "OKButton");
				});
				command.Execute(ref info);
				m_Dialogs.Check();
				Assert.IsType<TOtherElement>(root.GetChildAt(1));
				Assert.Equal(new[] { "a", "other" }, Names(treeView.Nodes[0].Nodes));
				Assert.Same(root.GetChildAt(1), treeView.SelectedNode.Tag);

				m_Dialogs.On<NCreateObjectInstanceForm>(dialog => Dialogs.Click(dialog, "CloseButton"));
				treeView.SelectedNode = treeView.Nodes[0];
				command.Execute(ref info);
				m_Dialogs.Check();
				Assert.Equal(2, root.ChildrenCount(null));

				// only a composite can take a new node
				treeView.SelectedNode = null;
				Assert.False(command.CanExecute(ref info));
			}
		}

		// The collection editor adds an item of the collection's item type and deletes the selected one;
		// the edited collection comes back as a new list of the same type.
		[Fact]
		public void CollectionEditorAddsAndDeletesItems()
		{
			TItemList items = new TItemList();
			items.Add(new TItem());
			using (Form form = new Form())
			{
				NCollectionEditorUC editor = new NCollectionEditorUC();
				form.Controls.Add(editor);
				form.Show();
				int changes = 0;
				editor.CollectionChanged += delegate { changes++; };
				editor.Collection = items;
				Assert.Equal(0, changes);
				ToolBar toolBar = Dialogs.Field<ToolBar>(editor, "ToolBar");

				PressButton(toolBar, editor.m_AddButton);
				TItemList edited = Assert.IsType<TItemList>(editor.Collection);
				Assert.Equal(2, edited.Count);
				Assert.IsType<TItem>(edited[1]);
				Assert.NotSame(items[0], edited[0]);
				Assert.Single(items);
				Assert.Equal(1, changes);

				PressButton(toolBar, editor.m_DeleteButton);
				PressButton(toolBar, editor.m_DeleteButton);
				Assert.Empty(editor.Collection);
				Assert.False(editor.m_DeleteButton.Enabled);
				Assert.Equal(3, changes);
			}
		}

		// An item's own user control is written back when the selection leaves the item and when the
		// collection is read; loading and reading raise no change.
		[Fact]
		public void CollectionEditorWritesUserControlEditsBack()
		{
			TEditedItemList items = new TEditedItemList();
			items.Add(new TEditedItem());
			items.Add(new TEditedItem());
			using (Form form = new Form())
			{
				NCollectionEditorUC editor = new NCollectionEditorUC();
				form.Controls.Add(editor);
				form.Show();
				int changes = 0;
				editor.CollectionChanged += delegate { changes++; };
				editor.Collection = items;
				Assert.Equal(0, changes);
				Panel panel = Dialogs.Field<Panel>(editor, "m_ObjectPanel");

				((TEditedItemControl)panel.Controls[0]).Value = 20;
				Dialogs.Field<ListView>(editor, "ObjView").Items[0].Selected = true;
				Assert.Equal(1, changes);
				((TEditedItemControl)panel.Controls[0]).Value = 10;
				NArrayList edited = editor.Collection;
				Assert.Equal(10, ((TEditedItem)edited[0]).Value);
				Assert.Equal(20, ((TEditedItem)edited[1]).Value);
				Assert.Equal(1, changes);
			}
		}

		// The collection form edits a copy: OK gives the edited copy back, the incoming list stays as it was.
		[Fact]
		public void CollectionFormEditsACopyOfTheCollection()
		{
			TItemList items = new TItemList();
			items.Add(new TItem());
			using (TItemCollectionForm form = new TItemCollectionForm())
			{
				form.m_CollectionIn = items;
				m_Dialogs.On<TItemCollectionForm>(dialog =>
				{
					ToolBar toolBar = Dialogs.Field<ToolBar>(dialog, "ToolBar");
					PressButton(toolBar, dialog.AddButton);
					Assert.Equal(2, Dialogs.Field<ListView>(dialog, "ObjView").Items.Count);
					PressButton(toolBar, dialog.DeleteButton);
					PressButton(toolBar, dialog.DeleteButton);
					Assert.False(dialog.DeleteButton.Enabled);
					PressButton(toolBar, dialog.AddButton);
					Dialogs.Click(dialog, "ButtonOK");
				});
				Assert.Equal(DialogResult.OK, form.ShowDialog());
				m_Dialogs.Check();
				Assert.Single(form.m_CollectionOut);
				Assert.NotSame(items[0], form.m_CollectionOut[0]);
				Assert.Single(items);
			}
		}

		// The object form writes the user control it was given back into its copy on OK.
		[Fact]
		public void ObjectFormWritesTheGivenUserControlBack()
		{
			using (NObjectForm form = new NObjectForm(true, new TRenameControl()))
			{
				form.m_ObjectIn = new TItem();
				m_Dialogs.On<NObjectForm>(dialog => Dialogs.Click(dialog, "ButtonOK"));
				Assert.Equal(DialogResult.OK, form.ShowDialog());
				m_Dialogs.Check();
				Assert.Equal("edited", ((TItem)form.m_ObjectOut).Name);
				Assert.Equal("item", ((TItem)form.m_ObjectIn).Name);
			}
		}

		class TNameFilter : INFilter
		{
			readonly string m_Name;
			public TNameFilter(string name) { m_Name = name; }
			public bool Filter(object obj) { return ((TElement)obj).Name == m_Name; }
		}

		static void PressButton(ToolBar toolBar, ToolBarButton button)
		{
			typeof(ToolBar).GetMethod("OnButtonClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(toolBar, new object[] { new ToolBarButtonClickEventArgs(button) });
		}

		static string[] Names(TElement element)
		{
			string[] names = new string[element.ChildrenCount(null)];
			for (int i = 0; i < names.Length; i++)
				names[i] = ((TElement)element.GetChildAt(i)).Name;
			return names;
		}

		static string[] Names(TreeNodeCollection nodes)
		{
			string[] names = new string[nodes.Count];
			for (int i = 0; i < nodes.Count; i++)
				names[i] = nodes[i].Text;
			return names;
		}

		static string[] Texts(NListBox list)
		{
			string[] texts = new string[list.Items.Count];
			for (int i = 0; i < texts.Length; i++)
				texts[i] = list.Items[i].Text;
			return texts;
		}
	}
}
