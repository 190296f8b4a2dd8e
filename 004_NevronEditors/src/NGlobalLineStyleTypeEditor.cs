/*
 * Modal property grid editor that opens the global line style form on a clone of the value when
 * the value is cloneable. It returns the form's output unless the dialog was cancelled.
 * NBrowsablePropertiesConverter makes an object expandable in a property grid and lists its
 * browsable properties, leaving out those marked EditorBrowsable Never.
 */
using System;
using Nevron.Editors;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NGlobalLineStyleTypeEditor.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NGlobalLineStyleTypeEditor : UITypeEditor
	{
		public NGlobalLineStyleTypeEditor()
		{
		}

		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.Modal;
		}

		public override object EditValue(ITypeDescriptorContext context, System.IServiceProvider provider, object inObj)
		{
			NGlobalLineStyleEditorForm gLOBALLINESTYLEEDITORForm = new NGlobalLineStyleEditorForm (true);

			// Editing a copy leaves inObj untouched, so it can be handed back as is on cancel.
			if (inObj is ICloneable)
			{
				// clone object for editing
				gLOBALLINESTYLEEDITORForm.m_ObjectIn = ((ICloneable) inObj).Clone();
			}
			else
			{
				gLOBALLINESTYLEEDITORForm.m_ObjectIn = inObj;
			}

			DialogResult result = gLOBALLINESTYLEEDITORForm.ShowDialog();
			gLOBALLINESTYLEEDITORForm.Dispose();
			// Only Cancel returns the input, and any other dialog result returns m_ObjectOut.
			if (result == DialogResult.Cancel)
			{
				return inObj;		// return original object
			}
			return gLOBALLINESTYLEEDITORForm.m_ObjectOut;
		}
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class NBrowsablePropertiesConverter:ExpandableObjectConverter
	{
		public NBrowsablePropertiesConverter()
		{
		}

		public override bool GetPropertiesSupported(ITypeDescriptorContext context)
		{
			return true;
		}

		public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, Object value, Attribute[] attributes)
		{
			// Returning null when there is no context or value gives the grid no sub-properties to
			// show.
			if (context == null || value == null) 
				return null;

			object component = value;

			PropertyDescriptorCollection descriptors = TypeDescriptor.GetProperties(component, new Attribute[]{new BrowsableAttribute(true)});
			PropertyDescriptorCollection filtered = new PropertyDescriptorCollection(null);

			for(int i = 0; i < descriptors.Count; i++)
			{
				try
				{
					PropertyDescriptor descriptor = descriptors[i];
					// Contains compares attributes by equality, so only a Never state matches, and
					// properties marked Always or Advanced are kept.
					if(!descriptor.Attributes.Contains(new EditorBrowsableAttribute(EditorBrowsableState.Never)))
					{
						filtered.Add(descriptor);
					}
				}
				catch(Exception ex)
				{
					// A failure on one descriptor is shown in a message box, and the loop goes on
					// with the next descriptor.
					MessageBox.Show(ex.Message);
				}
			}

			return filtered;
		}
	}
}
