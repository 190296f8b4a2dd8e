/*
 * Holds one font entry of a font list box: the font info it shows, measured name and sample widths
 * and heights, and a display style. The copy constructor duplicates the info, those four sizes and
 * the style.
 */
using System;

namespace Nevron.UI.WinForm.Controls
{
	[Serializable]
	public class NFontListBoxItem : NListBoxItem
	{
		#region Constructors and Disposer
		public NFontListBoxItem(NFontInfo info) : base (info)
		{
			this.m_Info = info;
		}
		public NFontListBoxItem (NFontListBoxItem item) : base (item)
		{
			this.m_Info				= item.m_Info;
			this.m_SampleWidth		= item.m_SampleWidth;
			this.m_NameWidth		= item.m_NameWidth;
			this.m_NameHeight		= item.m_NameHeight;
			this.m_SampleHeight		= item.m_SampleHeight;
			this.m_Style			= item.m_Style;
		}
		#endregion

		#region Fields
		internal NFontInfo m_Info;
		internal int m_NameWidth;
		internal int m_SampleWidth;
		internal int m_NameHeight;
		internal int m_SampleHeight;
		internal int m_nMaxNameSize;
		internal int m_nMaxSampleSize;
		internal FontDisplayStyle	m_Style;
		#endregion
	}
}
