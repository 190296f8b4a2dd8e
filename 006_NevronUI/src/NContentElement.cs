using System.Drawing;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// NContentElement.
	/// </summary>
	public abstract class NContentElement : NUIElement
	{
		#region Fields

		internal ContentAlignment m_ContentAlignment;

		#endregion

		#region Construction

		/// <summary>
		/// Default constructor
		/// </summary>
		public NContentElement()
		{
		}

		#endregion	
		
		#region Overrides

		/// <summary>
		/// Gets the name of the specified attribute.
		/// </summary>
		/// <param name="attribute">The attribute whose name is required. </param>
		/// <returns>A localized display name for the attribute.</returns>
		/// <seealso cref="Nevron.Dom.INAttribute"/>
		public override string GetAttributeName(INAttribute attribute)
		{
			if(attribute == _Padding)
				return "Padding";
			else
				return base.GetAttributeName(attribute);
		}

		#endregion

		#region Protected Methods

		/// <summary>
		/// Translates the ContentAligment values to support the element's RightToLeft mode.
		/// </summary>
		protected virtual ContentAlignment RtlTranslateContent(ContentAlignment align)
		{
			// RightToLeft.Inherit is not No, so it is mirrored the same way as Yes.
			RightToLeft rtol = this.RightToLeft;
			if(rtol == RightToLeft.No)
				return align;

			// Only the Left and Right alignments swap sides; Center alignments come back
			// unchanged. For example, MiddleLeft becomes MiddleRight.
			if((align & NLayoutHelper.AnyTop) != 0)
			{
				if(align == ContentAlignment.TopLeft)
				{
					return ContentAlignment.TopRight;
				}
				else if(align == ContentAlignment.TopRight)
				{
					return ContentAlignment.TopLeft;
				}
			}

			if((align & NLayoutHelper.AnyMiddle) != 0)
			{
				if(align == ContentAlignment.MiddleLeft)
				{
					return ContentAlignment.MiddleRight;
				}
				else if(align == ContentAlignment.MiddleRight)
				{
					return ContentAlignment.MiddleLeft;
				}
			}

			if((align & NLayoutHelper.AnyBottom)!=0)
			{
				if(align == ContentAlignment.BottomLeft)
				{
					return ContentAlignment.BottomRight;
				}
				else if(align == ContentAlignment.BottomRight)
				{
					return ContentAlignment.BottomLeft;
				}
			}
			return align;
		}
		/// <summary>
		/// Returns the content bounds aligned within the specified DisplayRectangle.
		/// </summary>
		protected virtual Rectangle GetContentBounds(Size contentSize, ContentAlignment align)
		{
			Rectangle displayRect = this.GetDisplayRectangle();

			// perform align
			return NLayoutHelper.GetContentBounds(displayRect, contentSize, align);
		}

		#endregion

		#region Overrides

		protected override void InitializeDefault()
		{
			base.InitializeDefault ();

			_Padding = new NPadding();
			// Binds the new padding to this element; InitializeDefault in the derived container
			// then works from this state.
			_Padding.UpdateReferences(this);

			m_ContentAlignment = ContentAlignment.MiddleCenter;
		}

		#endregion

		#region Content Properties

		public ContentAlignment ContentAlign
		{
			get
			{
				return m_ContentAlignment;
			}
			set
			{
				if(m_ContentAlignment == value)
					return;

				// dispatch state changing
				NPropertyChangingEventArgs pc_args = new NPropertyChangingEventArgs(PropertyNames.PropContentAlign, value);
				this.OnPropertyChanging(pc_args);
				if(pc_args.Cancel)
					return;

				// update the value
				m_ContentAlignment = (ContentAlignment)pc_args.NewValue;

				// dispatch state changed
				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropContentAlign, PropertyConstants.ContentAlign));
			}
		}
		
		#endregion
	}
}
