/*
 * Theme that draws controls with the operating system's built-in look. The constructor registers
 * the glyph descriptors. BuildRenderers clears the renderer map, reads the current system theme
 * name, and then chooses blended or plain system renderers depending on whether a system theme
 * exists and visual styles are requested.
 */
using System.Collections;
using System.Drawing;
using System.ComponentModel;

using Nevron.Utility;

namespace Nevron.UI.Themes.System
{
	/// <summary>
	/// This class represents a GUI theme that uses the built-in system theme.
	/// </summary>
	public sealed class NSystemTheme : NTheme
	{
		#region Constructor
		/// <summary>
		/// Constructor for the system theme.
		/// </summary>
		public NSystemTheme()
		{
			InitializePredefinedDescriptors();
		}
		#endregion

		#region Overridden Methods

		/// <summary>
		/// Performs default initialization.
		/// </summary>
		protected override void InitializeDefault()
		{
			base.InitializeDefault();

			// Visual styles default to off, so BuildRenderers takes the plain system path unless
			// m_UseVisualStyles is set.
			m_IsThemed			= false;
			m_UseVisualStyles	= false;
		}

		/// <summary>
		/// Builds the renderers.
		/// </summary>
		protected override void BuildRenderers()
		{
			m_ID2Renderer.Clear();

			InitializeSystemInformation();

			if(m_IsVisualStylesOn)
				BuildSystemBlendedRenderers();
			else
				BuildSystemRenderers();
		}

		#endregion

		#region Build System Theme
		internal void InitializeSystemInformation()
		{
			m_SystemThemeName	= NUxTheme.SystemThemeName;
			m_HasSystemTheme	= m_SystemThemeName.Length > 0;
			// Visual styles count as on only when the reported theme name has at least one
			// character and visual styles are requested.
			m_IsVisualStylesOn	= m_HasSystemTheme && m_UseVisualStyles;
		}

		internal void BuildSystemBlendedRenderers()
		{
		}
		internal void BuildSystemRenderers()
		{
			// This path registers a renderer only for the tool strip class; the blended path
			// registers none.
			this.SetRenderer((int)ClassId.ToolStrip, new NToolStripRenderer());
		}

		internal void InitializePredefinedDescriptors()
		{
			NSystemGlyphRendererDescriptor glyphDescriptor = new NSystemGlyphRendererDescriptor();
			m_HashDescriptors.Add(NGlyphObjectClass.Container, glyphDescriptor);			
			
			NSystemGlyphPartRendererDescriptor partDescriptor = new NSystemGlyphPartRendererDescriptor();
			// With visual styles on, the glyph size is measured from the theme's scroll bar part;
			// otherwise a fixed 13×13 is used.
			Size size = m_IsVisualStylesOn ? NUxTheme.GetThemePartSize(NGdiCache.MeasurementGraphics, 
													WindowClass.ScrollBar, 3, 1) : 
													new Size(13,13);
													
			partDescriptor.m_RequiredSize = size;
			
			glyphDescriptor.m_HashParts.Add(NGlyphPart.Checked_Checked, partDescriptor);
			
			// TrayArrow gets its own descriptor object with the same size, so the two parts do not
			// share one instance.
			partDescriptor = new NSystemGlyphPartRendererDescriptor();
			partDescriptor.m_RequiredSize = size;
			glyphDescriptor.m_HashParts.Add(NGlyphPart.TrayArrow, partDescriptor);
		}
		#endregion

		#region Fields
		internal bool	m_HasSystemTheme;
		internal bool	m_UseVisualStyles;
		internal bool	m_IsVisualStylesOn;
		internal string	m_SystemThemeName;
		internal bool	m_IsThemed;
		internal Hashtable	m_HashDescriptors = new Hashtable();
		#endregion
	}
}
