using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Drawing.Design;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Nevron.UI.WinForm.Controls
{
	// Designers, type editors and converters that the controls name in their [Designer],
	// [Editor], [TypeConverter] and [DesignerSerializer] attributes. They serve the VS designer only.

	#region Designer bases

	/// <summary>Designer of a plain (non-container) control.</summary>
	public class ControlDesignerBase : ControlDesigner { }

	/// <summary>Designer of a plain control.</summary>
	public class NControlDesignerBase : ControlDesigner { }

	/// <summary>Designer of a plain control.</summary>
	public class NDesignerBase : ControlDesigner { }

	/// <summary>Designer of a control that hosts child controls.</summary>
	public class NParentControlDesigner : ParentControlDesigner { }

	/// <summary>Designer of a scrollable control that hosts child controls.</summary>
	public class NScrollableControlDesigner : ScrollableControlDesigner { }

	/// <summary>Designer of the colour bars.</summary>
	public class NControlDesigner : ControlDesigner { }

	#endregion

	#region Designers named by the controls

	public class NIControlDesigner : ControlDesigner { }
	public class NComboBoxDesigner : ControlDesigner { }
	public class NScrollBarDesigner : ControlDesigner { }
	public class NDockingToolbarDesigner : ControlDesigner { }
	public class NBandDesigner : ParentControlDesigner { }
	public class NTabPageDesigner : ScrollableControlDesigner { }
	public class NCommandDesigner : ComponentDesigner { }
	public class NContextMenuDesigner : ComponentDesigner { }
	public class NCommandBarsManagerDesigner : ComponentDesigner { }
	public class NColorPickerDesigner : ControlDesigner { }

	#endregion

	#region Type editors

	/// <summary>Edits a colour with the standard colour drop-down.</summary>
	public class NColorEditor : ColorEditor { }

	/// <summary>
	/// Edits an image index: shows the image of the index from the ImageList of the edited object
	/// (or of its owner).
	/// </summary>
	public class ImageIndexEditor : UITypeEditor
	{
		public override bool GetPaintValueSupported(ITypeDescriptorContext context)
		{
			return true;
		}

		public override void PaintValue(PaintValueEventArgs e)
		{
			if (!(e.Value is int))
				return;

			ImageList images = FindImageList(e.Context == null ? null : e.Context.Instance);
			int index = (int)e.Value;
			if (images == null || index < 0 || index >= images.Images.Count)
				return;

			e.Graphics.DrawImage(images.Images[index], e.Bounds);
		}

		/// <summary>
		/// The ImageList of the instance, or of the object its Parent or Owner property gives.
		/// </summary>
		protected static ImageList FindImageList(object instance)
		{
			for (int depth = 0; instance != null && depth < 4; depth++)
			{
				if (instance is INImageListProvider)
					return ((INImageListProvider)instance).ImageList;

				PropertyInfo images = instance.GetType().GetProperty("ImageList", typeof(ImageList));
				if (images != null)
					return (ImageList)images.GetValue(instance, null);

				PropertyInfo owner = instance.GetType().GetProperty("Parent") ?? instance.GetType().GetProperty("Owner");
				instance = owner == null ? null : owner.GetValue(instance, null);
			}
			return null;
		}
	}

	public class NImageIndexEditor : ImageIndexEditor { }
	public class ImageSelectionUIIndxTypeEditor : ImageIndexEditor { }
	public class NListBoxItemImageIndexEditor : ImageIndexEditor { }

	/// <summary>Edits the items of an NListBoxItemCollection.</summary>
	public class NListBoxItemCollectionEditor : CollectionEditor
	{
		public NListBoxItemCollectionEditor(Type type) : base(type) { }
	}

	/// <summary>Edits the command contexts of a command bars manager.</summary>
	public class CommandContextCollectionEditor : CollectionEditor
	{
		public CommandContextCollectionEditor(Type type) : base(type) { }
	}

	/// <summary>
	/// Edits an object that has a property page (a border, a shortcut, menu options) by showing
	/// its page in a PropertyPageForm.
	/// </summary>
	public class NPropertyPageEditor : UITypeEditor
	{
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.Modal;
		}

		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			INPropertyPageProvider pageProvider = value as INPropertyPageProvider;
			if (pageProvider == null)
				return value;

			NPropertyPage page = pageProvider.PropertyPage;
			if (page == null)
				return value;

			using (PropertyPageForm form = new PropertyPageForm(page))
			{
				form.ShowDialog();
			}

			if (context != null)
				context.OnComponentChanged();

			return value;
		}
	}

	public class BorderEditor : NPropertyPageEditor { }
	public class NGlobalMenuOptionsEditor : NPropertyPageEditor { }

	#endregion

	#region Converters and serializers

	/// <summary>Shows a command's properties expanded in the property grid.</summary>
	public class NCommandTypeConverter : ExpandableObjectConverter { }

	/// <summary>
	/// Writes no code for the object it is put on: the owner serializes its state itself.
	/// </summary>
	public class NDummySerializer : CodeDomSerializer
	{
		public override object Deserialize(IDesignerSerializationManager manager, object codeObject)
		{
			return null;
		}

		public override object Serialize(IDesignerSerializationManager manager, object value)
		{
			return null;
		}
	}

	#endregion
}
