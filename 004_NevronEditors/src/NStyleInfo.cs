/*
 * Describes one editable style type by its captions and by the types of its editor control,
 * preview control and preview renderer. The Create methods build a new instance of one of these
 * types by reflection on each call. NAppearanceStyleInfo fixes the preview control type to
 * NAppearanceStylePreviewUC.
 */
using System;
using Nevron.Editors;
using Nevron.Dom;

namespace Nevron.Editors
{
	#region NStyleInfo
	/// <summary>
	/// Summary description for NStyleInfo.
	/// </summary>
	public class NStyleInfo
	{
		public string EditorCaption;

		public string TabPageCaption;

		/// <summary>
		/// This is the style type being described. The other Type fields name the classes that edit
		/// it and preview it.
		/// </summary>
		public Type Type;

		public Type UserControlType;

		public Type PreviewControlType;

		public Type PreviewRendererType;

		public NStyleInfo(Type type, string editorCaption, string tabPageCaption, Type userControlType, Type previewControlType, Type previewRendererType)
		{
			this.EditorCaption = editorCaption;
			this.TabPageCaption = tabPageCaption;
			this.Type = type;
			this.UserControlType = userControlType;
			this.PreviewControlType = previewControlType;
			this.PreviewRendererType = previewRendererType;
		}

		public NStylePreviewUC CreatePreviewControl()
		{
			// Activator uses the parameterless constructor. A null type throws
			// ArgumentNullException, and a type that is not an NStylePreviewUC makes the cast
			// throw.
			return (NStylePreviewUC)Activator.CreateInstance(PreviewControlType);
		}

		public NStylePreviewRenderer CreateStylePreviewRenderer()
		{
			return (NStylePreviewRenderer)Activator.CreateInstance(PreviewRendererType);
		}

		public NStyleEditorUC CreateStyleUserControl()
		{
			// The same rules apply here as for the preview control: a new instance is made on
			// every call, and the cast to NStyleEditorUC throws for an unrelated type.
			return (NStyleEditorUC)Activator.CreateInstance(UserControlType);
		}
	} 
	#endregion
	#region NAppearanceStyleInfo
	/// <summary>
	/// Summary description for NAppearanceStyleInfo.
	/// </summary>
	public class NAppearanceStyleInfo : NStyleInfo
	{
		public NAppearanceStyleInfo(Type type, string editorCaption, string tabPageCaption, Type userControlType, Type previewRendererType)
			: base(type, editorCaption, tabPageCaption, userControlType, typeof(NAppearanceStylePreviewUC), previewRendererType)
		{
		}
	}
	#endregion
}
