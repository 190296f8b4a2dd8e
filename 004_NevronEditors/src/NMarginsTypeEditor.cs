/*
 * Design-time editor for NMarginsL values. It opens a modal NMarginsEditor preloaded with the
 * current value and uses the measurement system manager resolved from the descriptor context. The
 * edited margins come back only when the dialog ends with OK; otherwise the original value is
 * returned.
 */
using System;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel;

using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	// Class NMarginsTypeEditor
	public class NMarginsTypeEditor : UITypeEditor
	{
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.Modal;
		}
		
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object inObj)
		{
			NMarginsEditor editor = new NMarginsEditor(NMeasurementSystemManager.ProvideMeasurementSystemManager(context));
			// inObj must be an NMarginsL; any other type throws InvalidCastException.
			NMarginsL outValue = (NMarginsL)inObj;
			try
			{
				editor.Margins = outValue;
				if (editor.ShowDialog() == DialogResult.OK)
					outValue = editor.Margins;
			}
			finally
			{
				// The dialog is disposed even if showing it throws.
				editor.Dispose ();
			}
			return outValue;
		}
	};

}
