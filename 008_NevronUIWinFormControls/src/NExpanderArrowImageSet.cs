using System;
using System.ComponentModel;
using System.Drawing;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
    /// <summary>
    /// This class represents an image set composed of four images - two for 
	/// expanded state and two for collpased state.
    /// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
    public class NExpanderArrowImageSet
    {
		public NExpanderArrowImageSet(NExpander expander)
		{
			// The expander reference is used only to report image changes; a null one is allowed
			// and makes NotifyChange a no-op.
			m_ExpanderRef = expander;

			m_CollapseNormal = null;
			m_CollapseHot = null;
			m_ExpandNormal = null;
			m_ExpandHot = null;
		}
        internal void LoadDefaultTriangleImages()
        {
            // Disposes whatever images are held, including ones assigned through the public
            // setters, before loading the defaults.
            Dispose();

            // The current Windows theme name picks the resource folder; any name other than the
            // two below uses the blue set.
            string theme = NUser32.GetCurrentTheme().ToLower();
            string stylename = "LunaBlue";
            switch (theme)
            {
                case "homestead":
                    stylename = "LunaOlive";
                    break;
                case "metallic":
                    stylename = "LunaSilver";
                    break;
            }

            Type type = typeof(NExpander);
            // Images are loaded from resources embedded beside NExpander under this namespace path
            // plus the style name.
            string strBasePath = "Nevron.UI.WinForm.Controls.Expanders.Images." + stylename;
            m_ExpandNormal = NResourceHelper.BitmapFromResource(type, "ExpandNormal.png", strBasePath);
            m_ExpandHot = NResourceHelper.BitmapFromResource(type, "ExpandHot.png", strBasePath);
            m_CollapseNormal = NResourceHelper.BitmapFromResource(type, "CollapseNormal.png", strBasePath);
            m_CollapseHot = NResourceHelper.BitmapFromResource(type, "CollapseHot.png", strBasePath);
        }

        /// <summary>
        /// Fields are not cleared after disposing, so the set must be reloaded or reassigned before
        /// the images are drawn again.
        /// </summary>
        internal void Dispose()
        {
            if (m_CollapseNormal != null)
                m_CollapseNormal.Dispose();

            if (m_CollapseHot != null)
                m_CollapseHot.Dispose();

            if (m_ExpandNormal != null)
                m_ExpandNormal.Dispose();

            if (m_ExpandHot != null)
                m_ExpandHot.Dispose();
        }
        /// <summary>
        /// Every setter calls this so the owning expander can redraw with the new arrows.
        /// </summary>
        internal void NotifyChange()
        {
            if (m_ExpanderRef != null)
                m_ExpanderRef.Invalidate();
        }
        #region Fields
        internal Image m_CollapseNormal;
        internal Image m_CollapseHot;

        internal Image m_ExpandNormal;
        internal Image m_ExpandHot;
		
		[NonSerialized]
		internal NExpander m_ExpanderRef;
        #endregion
        #region public properties
        /// <summary>
        /// Gets or sets the image to be displayed when the expander is in 
        /// expanded state and the state of the header is Normal.
        /// </summary>
		[
		Description("Gets or sets the image to be displayed when the expander is in expanded state and the state of the header is Normal."),
		DefaultValue(null)
		]
		public Image CollapseNormal
        {
            set
            {
                // The previous image is not disposed here; the caller keeps ownership of replaced
                // images.
                m_CollapseNormal = value;
                NotifyChange();
            }
            get
            {
                return m_CollapseNormal;
            }
        }

        /// <summary>
        /// Gets or sets the image to be displayed when the expander is in 
        /// expanded state and the state of the header is Hot.
        /// </summary>
		[
		Description("Gets or sets the image to be displayed when the expander is in expanded state and the state of the header is Normal."),
		DefaultValue(null)
		]
		public Image CollapseHot
        {
            set
            {
                m_CollapseHot = value;
                NotifyChange();
            }
            get
            {
                return m_CollapseHot;
            }
        }
        /// <summary>
        /// Gets or sets the image to be displayed when the expander is in 
        /// collapsed state and the state of the header is Normal.
        /// </summary>
		[
		Description("Gets or sets the image to be displayed when the expander is in collapsed state and the state of the header is Normal."),
		DefaultValue(null)
		]
		public Image ExpandNormal
        {
            set
            {
                m_ExpandNormal = value;
                NotifyChange();
            }
            get
            {
                return m_ExpandNormal;
            }
        }

        /// <summary>
        /// Gets or sets the image to be displayed when the expander is in 
        /// collapsed state and the state of the header is Hot.
        /// </summary>
        [
		Description("Gets or sets the image to be displayed when the expander is in collapsed state and the state of the header is Hot."),
		DefaultValue(null)
		]
		public Image ExpandHot
        {
            set
            {
                m_ExpandHot = value;
                NotifyChange();
            }
            get
            {
                return m_ExpandHot;
            }
        }
        #endregion
    }
}
