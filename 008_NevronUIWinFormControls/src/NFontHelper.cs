using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region NFontHelper

    /// <summary>
    /// Class NFontHelper offers helper methods that simplify working with fonts.
	/// </summary>
    public sealed class NFontHelper
    {
        #region Constructors

        /// <summary>
        /// private constructor to make the class static.
        /// </summary>
		private NFontHelper()
		{
		}

		#endregion

		#region Static

        internal static Hashtable ms_FontTable;

		/// <summary>
		/// static constructor
		/// </summary>
		static NFontHelper()
		{
			// Built once per application domain, so fonts installed later are not listed until
			// restart.
			ms_FontTable = new Hashtable();

			InitFonts();
		}

		#endregion

		#region Properties and Indexers

		/// <summary>
		/// Gets the an array of info for all installed fonts.
		/// </summary>
		public static NFontInfo[] InstalledFonts
		{
			get 
			{ 
				NFontInfo[] info = new NFontInfo[ms_FontTable.Count];
				ms_FontTable.Values.CopyTo(info, 0);

				return info;
			}
		}

		#endregion

		#region Methods

        internal static void InitFonts()
		{
			FontFamily[] families = FontFamily.Families;

			foreach(FontFamily family in families)
			{				
				string name = family.Name;
				float size = Control.DefaultFont.Size;
				FontStyle style = GetAvailableStyle(family);

				NFontInfo info = new NFontInfo(name, size, style);

				// determine if the font is TrueType
				Font font = info.CreateFont();
                // A font is created only to ask GDI whether it is TrueType, then released straight
                // away.
                info.m_bTrueType = NGdi32.IsFontTrueType(font);
				font.Dispose();

				// Keyed by family name; Mono can list one family name twice, and the later one is kept.
				ms_FontTable[name] = info;
				// Each family from FontFamily.Families is disposed once its info has been
				// captured.
				family.Dispose();
			}
		}

		/// <summary>
		/// Returns the first available font style. Returns FontStyle.Regular if no FontStyle is available.
		/// </summary>
		/// <param name="family">The font family to examine.</param>
		public static FontStyle GetAvailableStyle(FontFamily family)
		{
			// Styles are tried in enum order, so Regular is preferred when the family supports it.
			foreach(FontStyle fs in Enum.GetValues(typeof(FontStyle)))
				if(family.IsStyleAvailable(fs))
					return fs;

			return FontStyle.Regular;
		}	 

		/// <summary>
		/// Populates the specified NListBoxItemCollection with list box items for all installed fonts.
		/// </summary>
		/// <param name="collection">The list box item collection to populate.</param>
		/// <param name="style">The informational display style for each available font.</param>
		/// <param name="font">The font used to measure the font names.</param>
		/// <param name="itemHeight">The height of each item. This is used to determine if each item should be visible and to lay the items out.</param>
		/// <param name="maxHeight">The maximal height of an item.</param>
		/// <param name="prefferedWidth">The preferred width of the list.</param>
		public static void PopulateList(NListBoxItemCollection collection, 
			FontDisplayStyle style, Font font, int itemHeight, out int maxHeight, out int prefferedWidth)
		{
			// clear the collection
			collection.Clear();

			// init values
			prefferedWidth = 0;
			maxHeight = 0;
			
			// get the installed fonts
			NFontInfo[] infos = InstalledFonts;
			int nInfoLen = infos.Length;

			// get a device context
			IntPtr hDC = NUser32.GetWindowDC(IntPtr.Zero);

			// draw each entry
            NFontInfo info;
            Font infoFont;
            NFontListBoxItem item;

			Size szName = Size.Empty;
			Size szSample = Size.Empty;
			Rectangle rectText = new Rectangle(0, 0, 10000, itemHeight);

			// determine pixel info
            int verticalScrollBarWidht = SystemInformation.VerticalScrollBarWidth;
			int sampleOffsetX = itemHeight + 6;
			int spaceBetween = 15;

			int maxSampleWidth = 0;
			int maxNameWidth = 0;		
			
			for(int i = 0; i < nInfoLen; i++)
			{
				info = infos[i];
            
				infoFont = info.CreateFont();
				item = new NFontListBoxItem(info);
				item.m_sText = info.m_Name;
				item.m_Style = style;

				string sMeasure = item.m_sText;

				// A trailing tab makes the measured name include the tab gap that separates it
				// from the sample.
				if (style == FontDisplayStyle.NameAndSample)
					sMeasure += "\t";

				// Two pixels of padding are added to the tallest font height found.
				maxHeight = Math.Max(infoFont.Height + 2, maxHeight);
			
				szSample = Size.Empty;
				switch(style)
				{
				case FontDisplayStyle.Name:
					szName = NTextRenderer.MeasureText(NGdiCache.MeasurementGraphics,
						rectText, sMeasure, font, NListBoxRenderer.DrawTextFlags);
					break;
				case FontDisplayStyle.NameInFont:
					szName = NTextRenderer.MeasureText(NGdiCache.MeasurementGraphics,
						rectText, sMeasure, infoFont, NListBoxRenderer.DrawTextFlags);
					break;
				case FontDisplayStyle.NameAndSample:
					szName = NTextRenderer.MeasureText(NGdiCache.MeasurementGraphics,
						rectText, sMeasure, font, NListBoxRenderer.DrawTextFlags);

                    szSample = NTextRenderer.MeasureText(NGdiCache.MeasurementGraphics,
                        rectText, NFontListBoxRenderer.m_sample, infoFont, NListBoxRenderer.DrawTextFlags);
					break;
				}
				
				item.m_NameWidth = szName.Width;
				item.m_SampleWidth =szSample.Width;

				maxNameWidth = Math.Max(szName.Width, maxNameWidth);
				maxSampleWidth = Math.Max(maxSampleWidth, szSample.Width);
				
				infoFont.Dispose();

				collection.Add(item);
			}

			// A second pass is needed because the column widths are known only after every font
			// has been measured; it assumes the collection holds exactly the items added above.
			for(int i = 0; i < nInfoLen; i++)
			{
				item = (NFontListBoxItem)(object)collection[i];

				item.m_nMaxNameSize = maxNameWidth;
				item.m_nMaxSampleSize = maxSampleWidth;
			}

			// Preferred width covers both columns, a vertical scroll bar, the sample indent (item
			// height plus 6) and 15 px between columns.
			prefferedWidth = maxNameWidth + maxSampleWidth + verticalScrollBarWidht +
							 sampleOffsetX + spaceBetween;
    
			// release the device context
			NUser32.ReleaseDC(IntPtr.Zero, hDC);
		}

		#endregion
    }

	#endregion
}
