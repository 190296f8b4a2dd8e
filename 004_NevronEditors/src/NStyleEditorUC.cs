using System;
using System.ComponentModel;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.Xml.Serialization;

using Nevron.Dom;
using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;
using Nevron.Utility;

namespace Nevron.Editors
{
    /// <summary>
    /// Base class for style editor user controls
    /// </summary>
    public class NStyleEditorUC : UserControl, INStyleInfoFilter
    {
        private Container components;

        /// <summary>
        /// Set by derived editors while they push a style into their controls; OnStyleChanged fires
        /// nothing while it is true.
        /// </summary>
        protected bool m_bUpdating;

        #region Construction

        /// <summary>
        /// Constructor
        /// </summary>
        public NStyleEditorUC()
		{
			 InitializeComponent();

            // init
            m_bUpdating = false;
		}

        #endregion

        #region Public Properties

        /// <summary>
        /// Hidden from designer serialization because derived editors build a new style object on
        /// each get, so the designer must not write it to code.
        /// </summary>
        [ 
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public virtual INAttribute Style
        {
            // The base editor holds no style: it returns null and ignores assignments, so derived
            // editors override both accessors.
            get { return null; }
            set { }
        }

        #endregion

        #region StyleChanged Event

        /// <summary>
        /// Occurs when the Style changes
        /// </summary>
        public event EventHandler StyleChanged;

        /// <summary>
        /// Fires the StyleChanged event
        /// </summary>
        protected void OnStyleChanged(object sender, EventArgs e)
        {
            // Suppresses the event while a derived editor is loading a style into its controls, so
            // that filling the controls does not look like a user edit.
            if(!m_bUpdating && StyleChanged != null)
                StyleChanged(sender, e);
        }

        #endregion

        #region INStyleInfoUC Members

        /// <summary>
        /// Saves the state of the style editor in the Windows registry
        /// </summary>
        public virtual void SaveRegistryInformation()
        {
        }

        #endregion

		#region Disposal

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing && components != null )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        #endregion

        #region Component Designer generated code
        private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}
		#endregion

        #region Public Methods

        /// <summary>
        /// The palette is applied on load, not in the constructor, so child controls added by
        /// derived constructors are included.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad (e);

            // init palette
			NUIManager.ApplyPalette(this);
        }
        [
        EditorBrowsable(EditorBrowsableState.Never)
        ]
        public virtual void ComposeStyle(INAttribute style)
        {
        }
        [
        EditorBrowsable(EditorBrowsableState.Never)
        ]
        public virtual void DecomposeStyle(INAttribute style)
        {
        }

        /// <summary>
        /// Filters the style info 
        /// </summary>
        /// <param name="styleInfo">The style info to filter</param>
        /// <returns>True if the style info is accepted, otherwise false</returns>
        public virtual bool FilterStyleInfo(NStyleInfo styleInfo)
        {
            // Rejects every style info by default; derived editors override this to accept the
            // kinds they handle.
            return false;
        }

        /// <summary>
        /// Accommodates the specified control
        /// </summary>
        /// <param name="control">The control to accommodate</param>
        public virtual void AcommodateControl(NStyleEditorUC control)
        {
        }
        
        #endregion
    }
}
