/*
 * Design-time editor for NSizeL properties that opens a modal NSizeEditor dialog. The dialog uses
 * the measurement system manager provided by the editing context.
 */
#region Using directives

using System;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Utility;
using Nevron.GraphicsCore;

#endregion

namespace Nevron.Editors
{
	#region NSizeTypeEditor
	public class NSizeTypeEditor : UITypeEditor
	{
		#region Overrides
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.Modal;
		}

		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object inObj)
		{
			NMeasurementSystemManager measurementSystemManager = NMeasurementSystemManager.ProvideMeasurementSystemManager(context);

			NSizeEditor editor = new NSizeEditor(measurementSystemManager);

			NSizeL size = (NSizeL)inObj;

			try 
			{
				editor.SizeL = size;

				// The edited size replaces the input only on OK. Any other result returns the
				// original value unchanged.
				if (editor.ShowDialog() == DialogResult.OK)
					size = editor.SizeL;
			}
			finally
			{
				// The dialog is disposed even when showing it throws.
				editor.Dispose();
			}

			return size;
		}
		#endregion
	}
	#endregion
}
