using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;

using Nevron.Dom;

namespace Nevron.Editors
{
	/// <summary>
	/// NAttributeTypeEditor is and abstract base for a NAttributeEditor type editors.
	/// </summary>
	public abstract class NAttributeTypeEditor : UITypeEditor
	{
		#region Constructors

		/// <summary>
		/// styleType is the attribute type handed to the editor; styleEditorType must create an
		/// INAttributeEditor that is also a Form.
		/// </summary>
		public NAttributeTypeEditor(System.Type styleType, System.Type styleEditorType)
		{
			m_StyleType = styleType;
			m_StyleEditorType = styleEditorType;
		}
		#endregion

		#region UITypeEditor Overrides
		// Override GetEditStyle
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.Modal;
		}
		// Override EditValue
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object inObj)
		{
			// If the editor type is not an INAttributeEditor, or not a Form, the incoming value is
			// returned unchanged.
			INAttributeEditor editor = System.Activator.CreateInstance(m_StyleEditorType) as INAttributeEditor;

			if(editor == null)
			{
				return inObj;
			}

			Form form = editor as Form; 
			
			if(form == null)
			{
				return inObj;
			}

			// prepare the editor to edit the style
			editor.PrepareToEditType(m_StyleType);

			// assign the style defintion
			editor.Attribute = (INAttribute)inObj;

			// Subclasses can turn off automatic styles by overriding AllowAutomatic.
			editor.AllowAutomatic = this.AllowAutomatic;

			form.StartPosition = FormStartPosition.CenterParent;
			
			// Only Cancel keeps the old value; any other dialog result takes the editor's
			// attribute.
			if(form.ShowDialog() == DialogResult.Cancel)
			{
				return inObj;
			}
			
			// get the resulting style definition and set it as the value
			return editor.Attribute;
		
		}
		#endregion

		#region Public Utility Methods

		// Edit the specified attribute type editor with the specified attributeType
		public static bool Edit(System.Type attributeEditorType, System.Type attrubuteType, bool allowAutomatic, object inObj, out object outObj)
		{
			INAttributeEditor editor = System.Activator.CreateInstance(attributeEditorType) as INAttributeEditor;

			if(editor == null)
			{
				outObj = inObj;
				return false;
			}

			Form form = editor as Form; 
			
			if(form == null)
			{
				outObj = inObj;
				return false;
			}

			// prepare the editor to edit the style
			editor.PrepareToEditType(attrubuteType);

			// assign the attribute
			editor.Attribute = (INAttribute)inObj;

			// set allow automatic
			editor.AllowAutomatic = allowAutomatic;

			// set startup position
			form.StartPosition = FormStartPosition.CenterParent;
			
			if(form.ShowDialog() == DialogResult.Cancel)
			{
				outObj = inObj;
				return false;
			}
			
			// get the resulting attribute and set it as the value
			outObj = editor.Attribute;

			return true;
		}
		
		// Edit the specified attribute type editor with the specified attributeType
		public static bool Edit(System.Type attributeEditorType, System.Type attrubuteType, object inObj, bool automaticStyle, out object outObj)
		{
			INAttributeEditor editor = System.Activator.CreateInstance(attributeEditorType) as INAttributeEditor;

			if(editor == null)
			{
				outObj = (automaticStyle == true) ? null : inObj;
				return false;
			}

			Form form = editor as Form; 
			
			if(form == null)
			{
				outObj = (automaticStyle == true) ? null : inObj;
				return false;
			}

			// prepare the editor to edit the style
			editor.PrepareToEditType(attrubuteType);

			// In automatic mode the input is given as the automatic attribute rather than as the
			// edited attribute.
			if(automaticStyle)
			{
				// assign the attribute to edit automatic
				editor.SetAutomaticAttribute((INAttribute)inObj);
			}
			else
			{
				// assign the style defintion to edit non-automatic
				editor.Attribute = (INAttribute)inObj;
			}

			// set start up position
			form.StartPosition = FormStartPosition.CenterParent;
			
			if(form.ShowDialog() == DialogResult.Cancel)
			{
				outObj = (automaticStyle == true) ? null : inObj;
				return false;
			}
			
			// get the resulting style defintion and set it as the value
			outObj = editor.Attribute;

			return true;
		}
		
		// virtual property - AllowAutomatic
		virtual public bool AllowAutomatic
		{
			get
			{
				return true;
			}
		}
		#endregion

		#region Fields
		protected System.Type m_StyleType;
		protected System.Type m_StyleEditorType;
		#endregion
	}
}
