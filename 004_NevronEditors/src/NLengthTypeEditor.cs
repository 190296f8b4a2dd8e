using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;

using Nevron.GraphicsCore;
using Nevron.UI;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	// Summary:
	// This class provides a UI type editor for the NLength type.
	public class NLengthTypeEditor : UITypeEditor
	{
		/////////////////////////////////////////////////////////////////////////
		// Constructors
		public NLengthTypeEditor()
		{
		}

		/////////////////////////////////////////////////////////////////////////
		// UITypeEditor Overrides
		// Summary:
		// Overriden, returns the UI type editor edit style.
		public override UITypeEditorEditStyle  GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.Modal;
		}
		// Summary:
		// Overriden, returns the edited value.
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object inObj)
		{
			// create the length editor
			NLengthEditor editor = new NLengthEditor(NMeasurementSystemManager.ProvideMeasurementSystemManager(context));
			// The incoming value is returned unchanged unless the dialog closes with OK.
			NLength length = (NLength)inObj;

			try
			{
				editor.Length = length;

				// show the editor
				DialogResult result = editor.ShowDialog();
				if(result == DialogResult.OK)
					length = editor.Length;
			}
			finally
			{
				editor.Dispose();
			}

			return length;
		}
	}
}
