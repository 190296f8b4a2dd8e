using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Nevron.GraphicsCore;
using Nevron.UI;

namespace Nevron.UI
{
	/// <summary>
	///  The NFlagsEnumTypeEditor class provides a visual UI type editor for all flags 
	///  enumeration values.
	/// </summary>
	public class NFlagsEnumTypeEditor : UITypeEditor
	{
		#region Constructors
		/// <summary>
		/// Constructor
		/// </summary>
		public NFlagsEnumTypeEditor()
		{
		}
		#endregion

		#region EditValue
		/// <summary>
		/// Called when a value is edited through this UI Editor
		/// </summary>
		/// <param name="context">Serialized Property Context</param>
		/// <param name="provider">Service Provider</param>
		/// <param name="value">Current Property Value</param>
		/// <returns>New Property Value</returns>
		public override object EditValue(System.ComponentModel.ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			// Get the type of the enumeration
			Type enumType = context.PropertyDescriptor.PropertyType;
			
			// The value is unboxed as int, so the edited enum must have an int underlying type.
			NFlagsEnumUIEditor ctrl = new NFlagsEnumUIEditor(enumType, (int)value);

			m_EditorService = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
			// The call blocks until the drop-down closes.
			m_EditorService.DropDownControl(ctrl);
			// The service is cleared so a late mouse-up after closing does nothing.
			m_EditorService = null;
			
		    // transfer the settings from the ctrl into the value.
		    int newEnumFlags = ctrl.GetNewMask();

			ctrl.Dispose();
			
			// The int flags are converted back to the property's own enum type before they are
			// returned.
			return Enum.ToObject(enumType, newEnumFlags);
		}
		#endregion

		#region GetEditStyle
		/// <summary>
		/// Called then the property grid wants to know which editor style it should use
		/// </summary>
		/// <param name="context">Serialized property context</param>
		/// <returns>Drop down editor style</returns>
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.DropDown;
		}
		#endregion

		#region Event Handlers
		private void   OnLeftMouseUp(object sender, MouseEventArgs e)
		{
			// The mouse-up is ignored when no drop-down is open.
			if (m_EditorService == null)
				return;

			m_EditorService.CloseDropDown();
		}
		#endregion
		
		#region Fields
		[NonSerialized]
		internal IWindowsFormsEditorService m_EditorService = null;
		#endregion
	}
}
