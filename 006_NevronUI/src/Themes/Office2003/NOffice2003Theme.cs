/*
 * Sets up the base theme for the Office 2003 look: it registers a tool strip renderer, gives the
 * strip part a rounded shape and supplies a tool strip style helper. The color scheme is resolved
 * before base initialization, because Populate calls GetStyleHelper, which copies the resolved
 * scheme into the helper. An Automatic scheme is mapped from the current system visual style name.
 */
using System;
using Nevron.Dom;
using Nevron.Utility;
using Nevron.GraphicsCore;
using Nevron.UI;

namespace Nevron.UI.Themes.Office2003
{
	/// <summary>
	/// Class implementing Nevron Stripe theme interface.
	/// </summary>
	public sealed class NOffice2003Theme : NTheme
	{
		#region Constructors

		public NOffice2003Theme()
		{
		}

		#endregion

		#region Overrides

		protected override void BuildRenderers()
		{
			m_ID2Renderer.Clear();

			SetRenderer((int)ClassId.ToolStrip, new NToolStripRenderer());
		}

		protected override void BuildPartShapes()
		{
			NPartStateInfo partStateInfo = new NPartStateInfo();

			partStateInfo.ClassId = (int)ClassId.ToolStrip;
			partStateInfo.PartId = (int)ToolStripPartId.Strip;
			
			// Only the horizontal strip part gets a shape; the part already exists because
			// BuildPartsAndStates runs first.
			SetPartShape(partStateInfo, new NTwoPixelRoundedRect());
		}

		protected override void InitializeDefault()
		{
			// init the color scheme
			m_ColorScheme = ColorScheme.Automatic;

            // init the theme name            
            m_SystemThemeName = Nevron.Utility.NUxTheme.SystemThemeName;            

            // init the xp theme flag
            m_IsXpTheme = (m_SystemThemeName.Length > 0);
    
            // Must happen before base.InitializeDefault, since the base populates the theme and
            // GetStyleHelper reads this field.
            m_CurrentColorScheme = GetCurrentColorScheme();

            // call the base method to finish the init
			base.InitializeDefault();
		}

        protected override NThemeStyleHelper GetStyleHelper(int classId)
        {
            NOffice2003ThemeStyleHelper styleHelper = null;

            switch (classId)
            {
                case (int)ClassId.ToolStrip:
                    styleHelper = new NOffice2003ToolStripThemeStyleHelper(classId);
					// The helper copies the scheme resolved when it is created; changing
					// ColorScheme later does not rebuild it.
					styleHelper.m_ThemeColorScheme = m_CurrentColorScheme;
							
                    break;
            }
            return styleHelper;
        }

		#endregion
		
        #region Private

        /// <summary>
        /// An explicit scheme is returned unchanged. Automatic becomes Standard when there is no
        /// visual style, and otherwise a Luna scheme chosen by the lowercased theme name, so the
        /// result is never Automatic. Example: "Homestead" gives LunaOlive, and an unlisted name
        /// gives Standard.
        /// </summary>
        internal ColorScheme GetCurrentColorScheme()
        {
            ColorScheme colorScheme = m_ColorScheme;

            switch (colorScheme)
            {
                case ColorScheme.Automatic:
                {
                }
                break;
                
                default:
                    return colorScheme;
            }

            if (!m_IsXpTheme)
            {
                return ColorScheme.Standard;
            }

            switch (m_SystemThemeName.ToLower())
            {
                case "normalcolor":
                    colorScheme = ColorScheme.LunaBlue;
                    break;

                case "homestead":
                    colorScheme = ColorScheme.LunaOlive;
                    break;
                
                case "metallic":
                    colorScheme = ColorScheme.LunaSilver;
                    break;
                
                default:
                    colorScheme = ColorScheme.Standard;
                    break;
            }

            return colorScheme;
        }

        #endregion

		#region Public Properties
            
        /// <summary>
        /// Gets or sets the theme color scheme.
        /// </summary>
        public ColorScheme ColorScheme
        {
            get
            {
                return m_ColorScheme;
            }
            set
            {
                // Setting the same value again skips both the recompute and the change
                // notification.
                if (m_ColorScheme == value)
                {
                    return;
                }

                m_ColorScheme = value;
                m_CurrentColorScheme = GetCurrentColorScheme();
                // Listeners are notified only after m_CurrentColorScheme has been recomputed.
                NThemeManager.Instance.NotifyThemeChanged();
            }
        }
			
        #endregion

		#region Fields
	
        /// <summary>
        /// The scheme as requested, which may be Automatic.
        /// </summary>
        internal ColorScheme	m_ColorScheme;
        /// <summary>
        /// The resolved scheme, never Automatic.
        /// </summary>
        internal ColorScheme	m_CurrentColorScheme;
        /// <summary>
        /// True when the system visual style name is non-empty.
        /// </summary>
        internal bool			m_IsXpTheme;		
        internal string			m_SystemThemeName;		
        #endregion
	}
}
