using System;
using System.ComponentModel;
using System.Drawing.Design;

using Nevron.GraphicsCore;
using Nevron.Dom;
using Nevron.Editors;

namespace Nevron.Grid
{
	/// <summary>
	/// A text control for grid cells.
	/// </summary>

	
	public class NCellTextControl: NCellControl
	{
		#region Serialized Fields

		#region Text Style
		/// <summary>
		/// Text style serialization field.
		/// </summary>
		protected NTextStyle m_TextStyle;

		/// <summary>
		/// Gets/sets a NTextStyle object that specifies the text style for this object.
		/// </summary>
		/// <value>An NTextStyle object that specifies the text style for this object.</value>
		/// <remarks>
		/// <p>Gets/sets a NTextStyle object that specifies the text style for this object.</p>
		/// </remarks>
		[Editor(typeof(Nevron.Editors.NTextStyleTypeEditorNoAutomatic), typeof(UITypeEditor))]
		public NTextStyle TextStyle
		{
			get
			{
				return m_TextStyle;
			}
			set
			{
				// Null is rejected, because the text style is dereferenced unconditionally by
				// Measure and Draw.
				if (value == null)
					throw new ArgumentNullException();

				// The old style is detached from the provider before the new one is attached, so
				// only the current style holds the provider.
				m_TextStyle.UpdateReferences(null);
				m_TextStyle = value;
				m_TextStyle.CreateNonSerializedObjects();
				m_TextStyle.UpdateReferences(m_Provider);
			}
		}
		#endregion

		#endregion

		#region Construction
		public NCellTextControl()
		{
			// Text style
			m_TextStyle = new NTextStyle();
		}
		#endregion

		#region Overrides

		#region Measure
		/// <summary>
		/// Measures the object bounds including all decorations in device units. Value of
		/// NSizeF.Empty indicates that the object contributes nothing to the grid.
		/// </summary>
		/// <param name="context">A valid graphics context.</param>
		/// <param name="obj">The cell value.</param>
		/// <returns>The object bounds including all decorations in device units.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override NSizeF Measure(GraphicsContext context, object obj)
		{
			// Converts the cell value to its text representation.
			return context.TextRenderer.MeasureTextWithBackplane(m_TextStyle, obj == null ? null : obj.ToString());
		}
		#endregion

		#region Draw
		/// <summary>
		/// Renders the object.
		/// </summary>
		/// <param name="context">A valid graphics context.</param>
		/// <param name="rcBounds">The bounds in which the object should be rendered
		/// in device units.</param>
		/// <param name="obj">The cell value.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void Draw(GraphicsContext context, NRectangleF rcBounds, object obj)
		{
			context.TextRenderer.PaintTextWithBackplaneAndOrientation(m_TextStyle, obj == null ? null : obj.ToString(), rcBounds, true);
		}
		#endregion

		#region WriteToImageMap
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void WriteToImageMap(INHtmlMapWriter htmlMapWriter, NRectangleF rcBounds, object obj)
		{
			// this method does nothing
		}
		#endregion

		#endregion
	}
}
