/*
 * Type editors for NValueFormatter values that edit them through an NStyleEditor dialog via
 * NAttributeTypeEditor. One variant exists whose AllowAutomatic is always false.
 */
#region Using directives

using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;

using Nevron.Dom;
using Nevron.Utility;
using Nevron.UI.WinForm.Controls;

#endregion

using DefaultValueAttribute = System.ComponentModel.DefaultValueAttribute;

namespace Nevron.Editors
{
	#region NValueFormatterTypeEditor
	public class NValueFormatterTypeEditor : NAttributeTypeEditor
	{
		#region Constructors
		public NValueFormatterTypeEditor():
			base(typeof(NValueFormatter), typeof(NStyleEditor))
		{
		}
		#endregion

		#region Static Methods
		public static bool Edit(NValueFormatter valueFormatter, out NValueFormatter valueFormatterResult)
		{
			object item;
			// This returns the base editor's result flag unchanged. The edited object comes back
			// through item and is cast to NValueFormatter for the caller.
			bool result = NAttributeTypeEditor.Edit(typeof(NStyleEditor), typeof(NValueFormatter), false, valueFormatter, out item);

			valueFormatterResult = (NValueFormatter)item;
			return result;
		}
		#endregion
	}

	public class NValueFormatterTypeEditorNoAutomatic: NValueFormatterTypeEditor
	{
		public override bool AllowAutomatic
		{
			get
			{
				return false;
			}
		}
	}
	#endregion
}
