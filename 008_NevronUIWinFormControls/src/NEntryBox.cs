/*
 * Entry container whose entry control is an NTextBox with a raised outer border and AutoSize
 * turned off. EditControl exposes that box by casting m_EntryControl.
 */
using System.ComponentModel;
using System.Windows.Forms;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	[ToolboxItem(true)]
	public class NEntryBox : NEntryContainer
	{
		#region Construction

		public NEntryBox()
		{
		}
		#endregion

		#region Overrides

		protected override Control CreateEntryControl()
		{
			NTextBox box = new NTextBox();

			box.Border.Style = BorderStyle3D.RaisedOuter;
			// With AutoSize off, the text box height is no longer fixed by its font.
			box.AutoSize	 = false;

			return box;
		}
		#endregion

		#region Public Properties

		[TypeConverter(typeof(ExpandableObjectConverter))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets the internal NTextBox of this entry container.")]
		public NTextBox EditControl
		{
			get
			{
				// Returns null if m_EntryControl is not an NTextBox.
				return this.m_EntryControl as NTextBox;
			}
		}
		#endregion
	}
}
