using System;
using System.Drawing;
using System.Windows.Forms;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// What a track bar renderer needs of the element for one paint: bounds of the shaft and the
	/// thumb, the styles, the thumb's state and the focus, read once when the paint starts.
	/// </summary>
	public class NTrackBarRenderCache
	{
		public NTrackBarRenderCache(NTrackBarElement element, NPalette palette)
		{
			m_Element = element;
			m_Palette = palette;

			m_Orientation = element.Orientation;
			m_ShaftBounds = element.GetShaftBounds();
			m_ThumbBounds = element.Thumb != null ? element.Thumb.Bounds : Rectangle.Empty;
			m_ThumbItemState = element.Thumb != null ? element.Thumb.ItemState : ItemState.Normal;
			m_ShaftStyle = element.ShaftStyle;
			m_ThumbStyle = element.ThumbStyle;
			m_TickStyle = element.TickStyle;
			m_iTickFrequency = element.TickFrequency;
			m_iTickHeight = element.TickHeight;
			m_bFocused = element.IsFocused;
		}

		/// <summary>
		/// Lets go of the element and the palette once the paint is over.
		/// </summary>
		public void Clear()
		{
			m_Element = null;
			m_Palette = null;
		}

		internal NTrackBarElement m_Element;
		internal NPalette m_Palette;
		internal Orientation m_Orientation;
		internal Rectangle m_ShaftBounds;
		internal Rectangle m_ThumbBounds;
		internal ItemState m_ThumbItemState;
		internal ShaftStyle m_ShaftStyle;
		internal ThumbStyle m_ThumbStyle;
		internal TickStyle m_TickStyle;
		internal int m_iTickFrequency;
		internal int m_iTickHeight;
		internal bool m_bFocused;
	}
}
