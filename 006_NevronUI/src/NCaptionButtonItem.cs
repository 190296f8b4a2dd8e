using System;
using System.ComponentModel;

using System.Drawing;
using System.Drawing.Drawing2D;

using Nevron.GraphicsCore;
using Nevron.Dom;

namespace Nevron.UI
{
	#region NCaptionButtonItem
	/// <summary>
	/// The NCaptionButtonItem class implements the Close and Maximize buttons of a caption bar
	/// </summary>
	public class NCaptionButtonItem : NButtonItem
	{
		#region Constructors

		/// <summary>
		/// A close or maximize button of a caption bar. It takes its renderer, size and click
		/// handling from the caption element that contains it.
		/// </summary>
		public NCaptionButtonItem() 
		{
		}
		#endregion

		#region Public Methods

		public override void UpdateReferences(Nevron.Utility.INReferenceProvider provider)
		{
			// The caption element is looked up again whenever references change; it stays null if
			// the parent is not an NCaptionElement.
			base.UpdateReferences(provider);

			//update system menu bar element
			m_CaptionBarElement = (ParentNode as NCaptionElement);
		}
		
		#endregion

		#region Implementation

		protected override void InitializeDefault() 
		{
			base.InitializeDefault();

			//class id
			m_PartStateInfo.ClassId = (int)ClassId.Caption;

			//part id
			m_PartStateInfo.PartId  = (int)CaptionPartId.Button;

			//state id
			m_PartStateInfo.StateId  = 0;

			//initialize the glyph array
			m_ImageSet = new NUIItemImageSet();

			//default values:
			m_Glyph = CommonGlyphs.None;
			m_szGlyphSize = new Size(8,8);				
		}

		/// <summary>
		/// With no caption element there is no renderer.
		/// </summary>
		protected override INUIRenderer CacheCurrentRenderer()
		{
			if (m_CaptionBarElement == null)
				return null;
			else
				return m_CaptionBarElement.Renderer;
		}

		/// <summary>
		/// Left empty on purpose, so the button itself draws no content.
		/// </summary>
		protected override void PaintContent(NPaintContext context)
		{
			//nothing to paint here
		}

		/// <summary>
		/// The button's size comes from the caption element's icon size, and is empty when the
		/// caption element is absent.
		/// </summary>
		protected override System.Drawing.Size CalcPreferredSize()
		{
			if (m_CaptionBarElement == null)
				return Size.Empty;
			else
				return m_CaptionBarElement.m_ButtonSize;
		}
		
		protected override void PerformDispose()
		{
			base.PerformDispose();
		}
		#endregion

		#region Protected Overrides

		/// <summary>
		/// The base click handling runs before the caption element is told about the click.
		/// </summary>
		protected override void OnClick(EventArgs e) 
		{
			base.OnClick(e);

			if (m_CaptionBarElement != null)
				m_CaptionBarElement.OnButtonItemClick(this);
		}

		#endregion

		#region Public Properties

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NUIItemImageSet ImageSet
		{
			get
			{
				return m_ImageSet; 
			}
		}

		/// <summary>
		/// Gets or sets the glyph to be drawn on the button centered
		/// </summary>
		public CommonGlyphs Glyph 
		{ 
			get
			{
				return m_Glyph; 
			}
			set
			{
				m_Glyph = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the size of the Glyph.
		/// </summary>
		public Size GlyphSize
		{
			get
			{
				return m_szGlyphSize;
			}
			set
			{
				m_szGlyphSize = value;
			}
		}
		#endregion

		#region FLAGS
		/// <summary>
		/// caption buttons should not be able to overflow from its parent
		/// so we return false here and it is never changed to true
		/// </summary>
		protected override bool ShouldSerializeOverflowVisibility()
		{
			return false;
		}
		#endregion

		#region Fields

		internal NCaptionElement	m_CaptionBarElement;	//caption bar element;

		internal NUIItemImageSet	m_ImageSet;

		internal CommonGlyphs		m_Glyph;				//the glyph to be drawn by the toolbutton
		internal Size				m_szGlyphSize;

		#endregion
	}
	#endregion
}
