/*
 * Supplies a drop-down property editor for NMeasurementUnit values. It takes a measurement system
 * manager from the editing context, loads the current unit into an NMeasurementUnitEditorUC and
 * hosts that control in the editor service's drop-down. The unit the control holds after the
 * drop-down closes is returned.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Nevron.Utility;
using Nevron.UI;
using Nevron.UI.WinForm.Controls;

using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// This class encapsulates the NMeasurementUnit type editor.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
    public class MeasurementUnitTypeEditor : UITypeEditor
	{
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.DropDown;
        }
        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object inObj)
        {
            NMeasurementSystemManager measurementSystemManager = NMeasurementSystemManager.ProvideMeasurementSystemManager(context);

            // create the measurement unit editor
            NMeasurementUnitEditorUC editor = new NMeasurementUnitEditorUC(measurementSystemManager);
            editor.MeasurementUnit = (NMeasurementUnit)inObj;

            try
            {
                // show the editor
                IWindowsFormsEditorService editorService = 
                    (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));

                // DropDownControl blocks until the drop-down closes, so the unit read afterwards
                // reflects the user's choice.
                editorService.DropDownControl(editor);
            }
            finally
            {
                // Runs in finally so the control is released even if the service lookup or the
                // drop-down throws.
                editor.Dispose();
            }

            return editor.MeasurementUnit;
        }
	}
}
