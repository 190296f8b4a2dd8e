using System;
using System.Collections;
using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	/// <summary>
	/// The registry of the style editors: for each style type, the captions, the editor control, the
	/// preview control and the preview renderer that NStylePreviewEditor, NAppearanceStylePreviewUC and
	/// NCompositeStyleEditorUC use. A style type without an entry of its own uses the entry of its
	/// nearest base type. The editor and renderer classes are named, and an entry is made only when this
	/// library holds them.
	/// </summary>
	public class NStyleInfoCollection
	{
		public static NStyleInfoCollection Instance
		{
			get
			{
				if(s_Instance == null)
				{
					s_Instance = new NStyleInfoCollection();
				}
				return s_Instance;
			}
		}

		public NStyleInfoCollection()
		{
			m_StyleInfos = new Hashtable();

			AddAppearanceStyle(typeof(NFillStyle), "Fill Style Editor", "Fill", "NFillStyleEditorUC", "NFillStylePreviewRenderer");
			AddAppearanceStyle(typeof(NStrokeStyle), "Stroke Style Editor", "Stroke", "NStrokeStyleEditorUC", "NStrokeStylePreviewRenderer");
			AddAppearanceStyle(typeof(NShadowStyle), "Shadow Style Editor", "Shadow", "NShadowStyleEditorUC", "NShadowStylePreviewRenderer");
			AddAppearanceStyle(typeof(NTextStyle), "Text Style Editor", "Text", "NTextStyleEditorUC", "NTextStylePreviewRenderer");
			AddAppearanceStyle(typeof(NBackgroundStyle), "Background Style Editor", "Background", "NBackgroundStyleEditorUC", "NBackgroundStylePreviewRenderer");
			AddAppearanceStyle(typeof(NFrameStyle), "Frame Style Editor", "Frame", "NFrameStyleEditorUC", "NFrameStylePreviewRenderer");
			AddAppearanceStyle(typeof(NStandardFrameStyle), "Standard Frame Style Editor", "Frame", "NStandardFrameStyleEditorUC", "NFrameStylePreviewRenderer");
			AddAppearanceStyle(typeof(NImageFrameStyle), "Image Frame Style Editor", "Frame", "NImageFrameStyleEditorUC", "NFrameStylePreviewRenderer");
			AddAppearanceStyle(typeof(NBackplaneStyle), "Backplane Style Editor", "Backplane", "NBackplaneStyleEditorUC", "NBackplaneStylePreviewRenderer");
			AddAttributeStyle(typeof(NFontStyle), "Font Style Editor", "Font", "NFontStyleEditorUC");
			AddAttributeStyle(typeof(NStringFormatStyle), "String Format Style Editor", "String Format", "NStringFormatStyleEditorUC");
			AddAttributeStyle(typeof(NImageFiltersStyle), "Image Filters Style Editor", "Image Filters", "NImageFiltersStyleEditorUC");
			AddAttributeStyle(typeof(NInteractivityStyle), "Interactivity Style Editor", "Interactivity", "NInteractivityStyleEditorUC");
			AddAttributeStyle(typeof(NValueFormatter), "Value Formatter Editor", "Value Formatter", "NValueFormatterEditorUC");
		}

		/// <summary>
		/// The entry of the type or of its nearest base type that has one; the filter (when given) must
		/// accept it, else the search goes on with the base types. Null when none is found.
		/// </summary>
		public NStyleInfo FindStyleInfoForType(Type type, INStyleInfoFilter filter)
		{
			for(Type t = type; t != null; t = t.BaseType)
			{
				NStyleInfo styleInfo = (NStyleInfo)m_StyleInfos[t];
				if(styleInfo != null && (filter == null || filter.FilterStyleInfo(styleInfo)))
				{
					return styleInfo;
				}
			}
			return null;
		}

		public void Add(NStyleInfo styleInfo)
		{
			m_StyleInfos[styleInfo.Type] = styleInfo;
		}

		private void AddAppearanceStyle(Type type, string editorCaption, string tabPageCaption, string userControlName, string previewRendererName)
		{
			Type userControlType = FindEditorsType(userControlName);
			Type previewRendererType = FindEditorsType(previewRendererName);
			if(userControlType != null && previewRendererType != null)
			{
				Add(new NAppearanceStyleInfo(type, editorCaption, tabPageCaption, userControlType, previewRendererType));
			}
		}

		private void AddAttributeStyle(Type type, string editorCaption, string tabPageCaption, string userControlName)
		{
			Type userControlType = FindEditorsType(userControlName);
			if(userControlType != null)
			{
				Add(new NAttributeStyleInfo(type, editorCaption, tabPageCaption, userControlType));
			}
		}

		private static Type FindEditorsType(string name)
		{
			return typeof(NStyleInfoCollection).Assembly.GetType("Nevron.Editors." + name);
		}

		private Hashtable m_StyleInfos;
		private static NStyleInfoCollection s_Instance;
	}
}
