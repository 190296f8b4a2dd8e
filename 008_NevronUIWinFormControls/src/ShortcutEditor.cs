/*
 * Edits an NShortcut value in a property-grid drop-down using the shortcut's own property page.
 * The page is themed from the edited object. When that object belongs to a command-bars manager,
 * the page also receives the manager's shortcut providers. The drop-down call blocks until the
 * page closes, and the page's m_Shortcut becomes the new value.
 */
using System;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms.Design;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class ShortcutEditor : ShortcutEditorBase
	{
	#region Constructors
		public ShortcutEditor()
		{
		}
	#endregion

	#region Overriden Methods

		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.DropDown;
		}
		
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			NShortcut shortcut = value as NShortcut;
			NShortcutPropertyPage pp = shortcut.PropertyPage as NShortcutPropertyPage;

			object objectInstance = context.Instance;
			ApplyPalette(objectInstance, pp);

			if (objectInstance is INCommandBarsObject)
			{
				NCommandBarsManager manager = ((INCommandBarsObject)objectInstance).Manager;
				if (manager != null)
					pp.shortcutProviders = manager.GetShortcutProviders();
			}

			editorService = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
			// The editor service is kept only for the duration of the blocking DropDownControl
			// call and is cleared afterwards.
			editorService.DropDownControl(pp);
			editorService = null;

			return pp.m_Shortcut;	
		}	
	
		#endregion

		#region Members
		[NonSerialized]
		internal IWindowsFormsEditorService editorService;
		#endregion
	}
}
