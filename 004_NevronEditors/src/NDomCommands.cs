/*
 * List box commands that add a new child node. CanExecute requires a composite node. Execute asks
 * the subclass for a node, adds it to the composite, appends a list item built for it and selects
 * that item. NNewTypedNodeCommand creates the node from a stored type through its parameterless
 * constructor.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;

using Nevron.UI.WinForm.Controls;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NNewNodeCommand.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[NIcon("Framework.New.ico")]
	public abstract class NNewNodeCommand : NListBoxCommand
	{
		abstract public INNode CreateNewNode();

		public NNewNodeCommand(string tooltipText):base(tooltipText)
		{
		}

		#region ICommand implementation
		public override bool CanExecute(ref NListBoxCommandInfo info)
		{
			return info.NodeComposite != null;
		}

		public override void Execute(ref NListBoxCommandInfo info)
		{
			NListBox ListBox = info.ListBox;

			INNode node = this.CreateNewNode();

			// When no node is created, nothing is added, but focus still returns to the list box.
			if(node != null)
			{
				info.NodeComposite.AddChild(node);
				
				NListBoxItem listBoxItem = info.ListBoxItemBuilder.BuildListBoxItem(node);

				ListBox.Items.Add(listBoxItem);

				// The new item was appended last, so Count - 1 selects it. For example, with three
				// items the new one is at index 2.
				ListBox.SelectedIndex = ListBox.Items.Count - 1;
			}

			ListBox.Focus();
		}

		#endregion
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NNewTypedNodeCommand : NNewNodeCommand
	{
		protected Type m_Type;

		public NNewTypedNodeCommand(string tooltipText, Type type):base(tooltipText)
		{
			m_Type = type;
		}
		#region ICommand implementation
		override public INNode CreateNewNode()
		{
			// The cast throws if m_Type does not implement INNode.
			INNode node = (INNode)Activator.CreateInstance(m_Type);

			return node;
		}
		#endregion
	}
}
