using System.Security.Permissions;
using System.Drawing;

using Nevron.Utility;

namespace Nevron.UI
{
	// ----------------------------------------------------------------------
	/// <summary>
	/// Serves as a base class for a rectangular are containing a content.
	/// The content can be image or text or image and text in some relation.
	/// This class containes properties that describe the content.
	/// </summary>
	// ----------------------------------------------------------------------
	public abstract class NContentInfo : NUIAttribute
	{
		#region Internal Data
		internal	bool							m_bVisible;
		internal	System.Drawing.ContentAlignment		m_Align;
		#endregion

		#region Constructors and Finalizer
		// ------------------------------------------------------------------
		/// <summary>
		/// Constructor
		/// </summary>
		// ------------------------------------------------------------------
		public NContentInfo():base()
		{
			// New content is centred and visible until told otherwise.
			m_Align			= ContentAlignment.MiddleCenter;
			m_bVisible			= true;
		}
		#endregion

		#region Properties
		// ------------------------------------------------------------------
		/// <summary>
		/// AreaLayout. Specifies the content alignment.
		/// </summary>
		// ------------------------------------------------------------------
		public	ContentAlignment		Align
		{
			get
			{
				// The setter below does nothing if the value is unchanged or if OnPropertyChanging
				// refuses the change.
				return m_Align;
			}
			// The order is check, record, assign, notify: the change is recorded while the old
			// value is still in place.
			set
			{
				// sanity check
				if(m_Align == value)
					return;

				// call virtual method
				if(!this.OnPropertyChanging(PropertyNames.PropAlign, value))
					return;

				// record changes
				this.RecordProperty(PropertyNames.PropAlign);

				// set the member
				m_Align = value;

				// call virtual method
				OnPropertyChanged(PropertyNames.PropAlign);
			}
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// Flag whether this NContentInfo is visible. If this flag is false,
		/// the inherited control should not paint or hittests this NContentInfo.
		/// </summary>
		// ------------------------------------------------------------------
		public	bool				Visible
		{
			// Hidden content must neither be painted nor hit tested.
			get
			{
				return m_bVisible;
			}
			set
			{
				// sanity check
				if(m_bVisible == value)
					return;

				// call virtual method
				if(!this.OnPropertyChanging(PropertyNames.PropVisible, value))
					return;

				// record changes
				this.RecordProperty(PropertyNames.PropVisible);

				// set the member
				m_bVisible = value;

				// call virtual method
				OnPropertyChanged(PropertyNames.PropVisible);
			}
		}
		#endregion
	}

	// ----------------------------------------------------------------------
	/// <summary>
	/// This class represents the text content of a control. It can participate
	/// in an image/text relation with different aligment.
	/// </summary>
	// ----------------------------------------------------------------------
	public class NTextInfo : NContentInfo
	{
		#region Internal Data
		internal	string						m_sText;
		internal	NTextRenderOptions		m_RenderOptions;
		#endregion

		#region Constructors and Finalizer

		// ------------------------------------------------------------------
		/// <summary>
		/// Constructor
		/// </summary>
		// ------------------------------------------------------------------
		public NTextInfo() : base()
		{
			m_sText						= null;
			// Every text info owns its own render options, so changes never carry over to another
			// instance.
			m_RenderOptions			= new NTextRenderOptions();
		}
		#endregion

		#region Overrides
		// ------------------------------------------------------------------
		/// <summary>
		/// Update the references of this object.
		/// </summary>
		// ------------------------------------------------------------------
		public override void UpdateReferences(INReferenceProvider provider)
		{
			base.UpdateReferences (provider);

			// The render options are not a child that the base class walks, so they are updated by
			// hand.
			m_RenderOptions.UpdateReferences(provider);
		}

		#endregion	
		
		#region Properties
		
		// ------------------------------------------------------------------
		/// <summary>
		/// TextInfo.RectangularArea. Specifies the text of this ISimpleContent.
		/// </summary>
		// ------------------------------------------------------------------
		public	string	Text
		{
			get
			{
				return m_sText; 
			}
			set
			{
				// sanity check
				if(m_sText == value)
					return;
				
				// call virtual method
				if(!this.OnPropertyChanging(PropertyNames.PropText, value))
					return;

				// record changes
				RecordProperty(PropertyNames.PropText);

				// set the member
				m_sText = value; 

				// call virtual method
				OnPropertyChanged(PropertyNames.PropText);
			}
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// TextInfo.RectangularArea. 
		/// </summary>
		// ------------------------------------------------------------------
		public	NTextRenderOptions			RenderOptions
		{
			// Always returns the instance made in the constructor; it is never null.
			get{return m_RenderOptions;}
			// Assignments are ignored, so callers have to change the options in place.
			set{}
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// TextInfo.RectangularArea. Read-only
		/// </summary>
		// ------------------------------------------------------------------
		public	string								CurrentText
		{
			get
			{
				// Returns null while hidden, so callers cannot tell hidden content from missing
				// text.
				if(!m_bVisible) 
					return null;

				return m_sText;
			}
		}
		#endregion
	}
}
