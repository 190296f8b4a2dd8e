/*
 * Sizes and positions the tabs of a tab strip, then the image and text inside each tab. Measure
 * sizes each non-custom tab from its measured text, optional image and padding, keeps that size in
 * SourceRect and Rect, and then SetMaxSize gives every tab the same size across the strip and
 * records the total in m_OriginalSize. Layout places the tabs along the strip by style and then
 * stamps index, first and last flags on each tab. OnResize in Shrink mode scales Rect lengths
 * toward the available space and lays out again, so Measure must run first for SourceRect and
 * m_OriginalSize to hold values. GetTabImageRect and GetTabTextRect read the final Rect.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Nevron.UI;
using Nevron.GraphicsCore;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// This class is responsible for laying out the tabs in NTabStrip
	/// </summary>
	public partial class NTabLayout
	{ 
		/// <summary>
		/// Tabs being laid out; only Measure and Layout check it for null or empty, and every other
		/// method reads Count directly.
		/// </summary>
		internal NTabCollection m_Tabs;
		/// <summary>
		/// Style settings for the strip; its Parent supplies the padding, inset, border and
		/// maximum-width values.
		/// </summary>
		internal NTabInfo m_TabInfo;
		/// <summary>
		/// Last resize request; ShrinkTabs reads its NewSize as the space available.
		/// </summary>
		internal NResizeInfo m_ResizeInfo;
		/// <summary>
		/// Inside Measure's loop this holds the current tab's size and after the loop the largest
		/// tab size; GetTabsSize recomputes the value along the strip from the current Rects.
		/// </summary>
		internal int m_iMaxTabWidth;
		internal int m_iMaxTabHeight;
		/// <summary>
		/// Last total returned by GetTabsSize.
		/// </summary>
		internal Size m_Size;
		/// <summary>
		/// Measured tab lengths summed along the strip, with the common size across it, as set by
		/// SetMaxSize.
		/// </summary>
		internal Size m_OriginalSize;

		/// <summary>
		/// Initializes a new instance of the NTabLayout class
		/// </summary>
		public NTabLayout()
		{
			m_TabInfo = NTabInfo.Default;
		}
		/// <summary>
		/// Initializes a new instance of the NTabLayout class
		/// </summary> 
		public NTabLayout(NTabCollection tabs) : this()
		{
			this.m_Tabs = tabs;
		}
		/// <summary>
		/// Sets the specified tab collection.
		/// </summary>
		public void SetCollection(NTabCollection tabs)
		{
			this.m_Tabs = tabs;
		}
		/// <summary>
		/// Sets the specified tab info and updates all tabs.
		/// </summary> 
		public void SetTabInfo(NTabInfo info)
		{
			// The old info is reset before being replaced, and UpdateTabs then pushes the new info
			// to every tab, so a collection must already be set.
			m_TabInfo.Reset(); 
			m_TabInfo = info;
			UpdateTabs();
		}
		#region Measure Methods
		/// <summary>
		/// Measures all the tabs contained in the tab strip
		/// </summary>
		public void Measure(NMeasureStringInfo measureInfo)
		{ 
			// With no tabs, the maximum sizes and the tab rectangles are left as they were.
			if(this.m_Tabs == null || this.m_Tabs.Count == 0)
				return;
			NTab tab;

			Size srcSize = Size.Empty;
			Size imageSize = m_TabInfo.ImageSize;
			Size dstSize = Size.Empty; 
			Size strSize = Size.Empty;

			// Cleared so that an empty pass of the loop cannot leave old maxima.
			this.m_iMaxTabWidth = this.m_iMaxTabHeight = 0;

			int selectedWidth = 0;
			int selectedHeight = 0;

			int tabCount = m_Tabs.Count; 

			bool imageExists;
			int   imageSpace = NTabStrip.ms_iImageTextSpace;
		
			// Padding counts on both sides of the content, hence the factor of two.
			int hPadding = 2*m_TabInfo.Parent.m_iHPadding;   
			int vPadding = 2*m_TabInfo.Parent.m_iVPadding;
			// MultiDocument tabs reserve extra height for the selected-tab offset.
			if(this.m_TabInfo.Style == TabStyle.MultiDocument)
				vPadding += this.m_TabInfo.SelectedTabOffset;

			// A value of -1 means no cap; any other value caps the tab length along its text
			// direction.
			int maxTabWidth    = this.m_TabInfo.Parent.m_iMaximumTabWidth;   
			int right;
			int textFormat = this.m_TabInfo.Parent.m_iTextFormat;
			// Large bounds so the text is measured at its natural size rather than wrapped or
			// clipped.
			Rectangle textBounds = new Rectangle(0, 0, 10000, 10000);
			
			for(int i=0; i < tabCount; i++)
			{
				tab = this.m_Tabs[i];
				// Custom tabs measure themselves; they set no SourceRect here and do not count
				// toward the maxima.
				if(tab.IsCustom)
				{
					tab.OnMeasure(measureInfo);
					continue;
				}
				// A selected tab may use a different font, so its text is measured with that font.
				Font TextFont = tab.Selected ? measureInfo.SelectedFont : measureInfo.Font;
				dstSize = NTextRenderer.MeasureText(measureInfo.Graphics, textBounds, tab.m_sText, TextFont, textFormat);

				right	   = NUIRenderer.GetRightEdge(tab.m_sText, TextFont, textFormat, dstSize);
				// srcSize is the text width that counts toward the tab length; with SelectedOnly
				// an unselected tab adds no text width, though its height still uses the measured
				// text height.
				switch(this.m_TabInfo.TextVisibility)
				{
					case TabTextVisibility.All:
						srcSize = dstSize;
						break;
					case TabTextVisibility.SelectedOnly:
						srcSize = tab.Selected ? dstSize : Size.Empty;
						break;
				} 
				// The full text size is kept whatever the visibility, and GetTabTextRect later
				// reads it.
				tab.m_TextSize = dstSize;
				tab.RightWithoutItalic = right;

				// get the image for the tab
				imageExists = (tab.GetImage() != null);

				// measure the tab according to its orientation
				switch(this.m_TabInfo.MenuAlignment)
				{
					// For a horizontal strip with horizontal text, length = text width + image
					// width + gap (only when both exist) + padding, capped by the maximum; for
					// example, text 40, image 16, gap 4, padding 6 gives 66, or 50 with a cap of
					// 50.
					case TabAlign.Top:
					case TabAlign.Bottom:
						switch(this.m_TabInfo.TextOrientation)
						{
							case TextOrientation.Horizontal:
							case TextOrientation.StackedHorizontal:
							{
								this.m_iMaxTabWidth  = srcSize.Width;
								if(imageExists)
								{
									this.m_iMaxTabWidth += imageSize.Width;
									if(srcSize.Width > 0)
									{
										this.m_iMaxTabWidth += imageSpace;
									}
								}
								this.m_iMaxTabWidth += hPadding;
								if(maxTabWidth != -1)
									this.m_iMaxTabWidth = Math.Min(this.m_iMaxTabWidth, maxTabWidth);
								// Height is the taller of text plus padding and image plus a gap
								// on each side.
								this.m_iMaxTabHeight = dstSize.Height + vPadding;
								this.m_iMaxTabHeight = Math.Max(this.m_iMaxTabHeight, imageSize.Height + 2*imageSpace);
							}
								break;
							// Vertical text in a horizontal strip swaps the axes: width comes from
							// the text height, and the length limit applies to the height.
							case TextOrientation.Vertical90:
							case TextOrientation.Vertical270:
							{
								this.m_iMaxTabWidth = dstSize.Height + vPadding + 2;
								this.m_iMaxTabWidth = Math.Max(m_iMaxTabWidth, imageSize.Width + 2*imageSpace);
								this.m_iMaxTabHeight = srcSize.Width;
								if(imageExists)
								{
									this.m_iMaxTabHeight += imageSize.Height;
									if(srcSize.Width > 0)
									{
										this.m_iMaxTabHeight += imageSpace;
									}
								}
								this.m_iMaxTabHeight += hPadding;
								if(maxTabWidth != -1)
									this.m_iMaxTabHeight = Math.Min(this.m_iMaxTabHeight, maxTabWidth);
							}
								break;
						}
						// Top-aligned strips give each tab one extra pixel of height.
						if(this.m_TabInfo.MenuAlignment == TabAlign.Top)
							this.m_iMaxTabHeight++;
						break;
					case TabAlign.Left:
					case TabAlign.Right:
						switch(this.m_TabInfo.TextOrientation)
						{
							// In a vertical strip, stacked and vertical text run along the strip,
							// so the text width sets the tab height.
							case TextOrientation.Vertical90:
							case TextOrientation.StackedHorizontal:
							case TextOrientation.Vertical270:
							{ 
								this.m_iMaxTabWidth  = dstSize.Height + vPadding;
								this.m_iMaxTabWidth = Math.Max(m_iMaxTabWidth, imageSize.Width + 2*imageSpace);
								this.m_iMaxTabHeight = srcSize.Width;
								if(imageExists)
								{
									this.m_iMaxTabHeight += imageSize.Height;
									if(srcSize.Width > 0)
									{
										this.m_iMaxTabHeight += imageSpace;
									}
								}
								this.m_iMaxTabHeight += hPadding;
								if(maxTabWidth != -1)
									this.m_iMaxTabHeight = Math.Min(this.m_iMaxTabHeight, maxTabWidth);
							}
								break;
							// Horizontal text in a vertical strip makes the text width set the tab
							// width, capped like the horizontal case.
							case TextOrientation.Horizontal:
							{
								this.m_iMaxTabWidth = srcSize.Width;
								if(imageExists)
								{
									this.m_iMaxTabWidth += imageSize.Width;
									if(srcSize.Width > 0)
									{
										this.m_iMaxTabWidth += imageSpace;
									}
								}
								this.m_iMaxTabWidth += hPadding;
								if(maxTabWidth != -1)
									this.m_iMaxTabWidth = Math.Min(this.m_iMaxTabWidth, maxTabWidth);
								this.m_iMaxTabHeight  = dstSize.Height + vPadding + 2;
								this.m_iMaxTabHeight = Math.Max(m_iMaxTabHeight, imageSize.Height + 2*imageSpace);
							}
								break;
						}
						// Left-aligned strips give each tab one extra pixel of width.
						if(this.m_TabInfo.MenuAlignment == TabAlign.Left)
							this.m_iMaxTabWidth++;
						break;
				} 
				// Running maxima over all measured tabs, written back to the fields after the
				// loop.
				selectedWidth  = Math.Max(this.m_iMaxTabWidth, selectedWidth);
				selectedHeight  = Math.Max(this.m_iMaxTabHeight, selectedHeight);
				// SourceRect keeps the measured size as the upper bound for shrinking, while Rect
				// is the working size that SetMaxSize and the shrink methods change.
				tab.SourceRect = new Rectangle(0, 0, this.m_iMaxTabWidth, this.m_iMaxTabHeight);
				tab.Rect = tab.SourceRect;
			}
			this.m_iMaxTabWidth = selectedWidth;
			this.m_iMaxTabHeight = selectedHeight;
			
			// Max size
			SetMaxSize();
		}
		#endregion

		#region Layout Methods
		/// <summary>
		/// Lays out all the tabs
		/// </summary>
		public void Layout()
		{
			if(this.m_Tabs == null || this.m_Tabs.Count == 0)
				return;
			// Styles other than these three get no positioning, but the tabs are still updated.
			switch(this.m_TabInfo.Style)
			{
				case TabStyle.Standard:
					this.LayoutStandard();
					break;
				case TabStyle.Buttons:
					this.LayoutButtons();
					break;
				case TabStyle.MultiDocument:
					this.LayoutMultiDocument();
					break;
			}
			// update tabs
			this.UpdateTabs();
		}
		/// <summary>
		/// Gets the size of the tabs.
		/// </summary>
		public Size GetTabsSize()
		{
			int width  = 0;
			int height = 0;
			int count = m_Tabs.Count;
			Rectangle tabRect;
			TabAlign align	= this.m_TabInfo.MenuAlignment;
			// The maximum along the strip is cleared and rebuilt from the current Rects, while the
			// maximum across the strip is kept as it was.
			switch(align)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					this.m_iMaxTabWidth = 0;
					break;
				case TabAlign.Left:
				case TabAlign.Right:
					this.m_iMaxTabHeight = 0;
					break;
			}
			// For example, Top tabs with Rect widths 50, 60 and 40 and m_iMaxTabHeight 20 give a
			// size of 150 by 20 and set m_iMaxTabWidth to 60; with no tabs the result is 0 by 0.
			for(int i = 0; i < count; i++)
			{
				tabRect = m_Tabs[i].Rect;
				switch(this.m_TabInfo.MenuAlignment)
				{
					case TabAlign.Top:
					case TabAlign.Bottom:
						width += tabRect.Width;
						height = this.m_iMaxTabHeight;
						this.m_iMaxTabWidth = Math.Max(tabRect.Width, m_iMaxTabWidth);
						break;
					case TabAlign.Left:
					case TabAlign.Right:
						// max the width
						width = this.m_iMaxTabWidth;
						height += tabRect.Height;
						this.m_iMaxTabHeight = Math.Max(tabRect.Height, m_iMaxTabHeight);
						break;
				}
			}
			return m_Size = new Size(width, height);
		}
		/// <summary>
		/// Gets the preffered size of the tabs.
		/// </summary>  
		public Size GetPrefferedTabsSize()
		{ 
			// Unlike GetTabsSize, this uses the measured SourceRect, so it reports the size the
			// tabs need unshrunk.
			int maxWidth = 0, maxHeight = 0;
			int cnt = this.m_Tabs.Count;
			Rectangle tabSourceRect;
			for(int i=0;i<cnt;i++)
			{
				tabSourceRect = this.m_Tabs[i].SourceRect;
				switch(this.m_TabInfo.MenuAlignment)
				{
					case TabAlign.Top:
					case TabAlign.Bottom:
						maxWidth += tabSourceRect.Width;
						// The gaps match the layouts: 2 pixels per tab for Standard and 5 for
						// Buttons, while MultiDocument adds none; for example, three Standard tabs
						// of width 50 need 156.
						switch(this.m_TabInfo.Style)
						{
							case TabStyle.Standard:
								maxWidth += 2;
								break;
							case TabStyle.Buttons:
								maxWidth += 5;
								break;
						}
						maxHeight = Math.Max(tabSourceRect.Height, maxHeight);
						break;
					case TabAlign.Left:
					case TabAlign.Right:
						maxHeight += tabSourceRect.Height;
						switch(this.m_TabInfo.Style)
						{
							case TabStyle.Standard:
								maxHeight += 2;
								break;
							case TabStyle.Buttons:
								maxHeight += 5;
								break;
						}
						maxWidth = Math.Max(tabSourceRect.Width, maxWidth);
						break;
				}
			}
			return new Size(maxWidth, maxHeight);
		}
		#endregion

		#region Layout Style Methods 
		/// <summary>Used for resizing the tabs (shrink)</summary>
		internal void SetMaxSize()
		{
			NTab tab;
			int tabCount = m_Tabs.Count;
			// Rebuilt from scratch, because its length along the strip is summed over the tabs.
			this.m_OriginalSize = Size.Empty;
			for(int i=0; i < tabCount; i++)
			{
				tab = m_Tabs[i];
				switch(this.m_TabInfo.MenuAlignment)
				{
					case TabAlign.Top:
					case TabAlign.Bottom:
						// Only the size across the strip is stretched; the length along the strip
						// keeps its measured value.
						tab.Rect.Height = this.m_iMaxTabHeight;
						this.m_OriginalSize.Width += tab.Rect.Width;
						this.m_OriginalSize.Height = this.m_iMaxTabHeight;
						break;
					case TabAlign.Left:
					case TabAlign.Right:
						tab.Rect.Width = this.m_iMaxTabWidth;
						this.m_OriginalSize.Width = this.m_iMaxTabWidth;
						this.m_OriginalSize.Height += tab.Rect.Height;
						break;
				}
			}
		}
		/// <summary>
		/// Lays out the tabs when the style is equal to "Standard"
		/// </summary>
		internal void LayoutStandard()
		{
			// Tabs start at the parent inset plus the first-tab offset and advance by each tab's
			// length plus TabSpace.
			int offset = this.m_TabInfo.Parent.m_iTabInset;
			int tableftSpace  = offset + this.m_TabInfo.FirstTabOffset;
			int toptableftSpace = offset + this.m_TabInfo.FirstTabOffset;

			int tabSpace = this.m_TabInfo.TabSpace;
			NTab tab;
			int count = this.m_Tabs.Count;
			
			// Top and left tabs are pushed inward by the selected offset plus the border padding,
			// while bottom and right tabs sit at 0.
			int selTabOffset = this.m_TabInfo.SelectedTabOffset;
			if(this.m_TabInfo.Parent != null)
				selTabOffset += this.m_TabInfo.Parent.m_iTabBorderPadding;

			for(int i = 0; i < count; i++)
			{ 
				tab = m_Tabs[i];
				switch(this.m_TabInfo.MenuAlignment)
				{
					case TabAlign.Top:
					case TabAlign.Bottom:
						// set the width and Height of the Tab
						tab.Rect.X = tableftSpace;
						tab.Rect.Y  = (this.m_TabInfo.MenuAlignment == TabAlign.Top)
							? selTabOffset : 0;
						tableftSpace += tab.Rect.Width + tabSpace; 
						break;
					case TabAlign.Left:
					case TabAlign.Right:
						tab.Rect.Y = toptableftSpace;
						tab.Rect.X = (this.m_TabInfo.MenuAlignment == TabAlign.Left) 
							? selTabOffset : 0;
						toptableftSpace += tab.Rect.Height + tabSpace;
						break;
				}
			}
		}
		/// <summary>
		/// Lays out all tabs as buttons
		/// </summary>
		internal void LayoutButtons()
		{
			// Buttons use a fixed 5-pixel gap, which matches the 5 per tab that
			// GetPrefferedTabsSize and ShrinkTabs reserve.
			int offset = this.m_TabInfo.Parent.m_iTabInset;
			int tableftSpace  = offset + this.m_TabInfo.FirstTabOffset;
			int toptableftSpace = offset + this.m_TabInfo.FirstTabOffset;
			NTab tab;
			int count = this.m_Tabs.Count; 
			for(int i=0; i < count; i++)
			{
				tab = this.m_Tabs[i];
				switch(this.m_TabInfo.MenuAlignment)
				{
					case TabAlign.Top:
					case TabAlign.Bottom:
						// set the width and Height of the Tab
						tab.Rect.X = tableftSpace;
						// Fixed cross offsets: 1 for Top and Left, 3 for Bottom and Right.
						tab.Rect.Y = (this.m_TabInfo.MenuAlignment == TabAlign.Top) ? 1 : 3;
						tableftSpace += tab.Rect.Width + 5;
						break;
					case TabAlign.Left:
					case TabAlign.Right:
						tab.Rect.Y = toptableftSpace;
						tab.Rect.X = (this.m_TabInfo.MenuAlignment == TabAlign.Left) ? 1 : 3;
						toptableftSpace += tab.Rect.Height + 5;
						break;
				}
			}
		}
		/// <summary>
		/// Lays out the tabs when the style is equal to "MultiDocument"
		/// </summary>
		internal void LayoutMultiDocument()
		{
			// MultiDocument tabs sit edge to edge with no gap between them.
			int offset = this.m_TabInfo.Parent.m_iTabInset;
			int tableftSpace  = offset + this.m_TabInfo.FirstTabOffset;
			int toptableftSpace = offset + this.m_TabInfo.FirstTabOffset;

			NTab tab;
			int count = this.m_Tabs.Count;
			int tabBorderPadding = this.m_TabInfo.Parent.m_iTabBorderPadding;
			for(int i = 0; i < count; i++)
			{
				tab = m_Tabs[i];
				switch(this.m_TabInfo.MenuAlignment)
				{
					case TabAlign.Top:
					case TabAlign.Bottom:
						tab.Rect.X = tableftSpace;
						// Top and left tabs are offset by the border padding; bottom and right
						// tabs sit at 0.
						tab.Rect.Y = (this.m_TabInfo.MenuAlignment == TabAlign.Top) ? tabBorderPadding : 0;
						tableftSpace += tab.Rect.Width;
						break;
					case TabAlign.Left:
					case TabAlign.Right:
						tab.Rect.Y = toptableftSpace;
						tab.Rect.X = (this.m_TabInfo.MenuAlignment == TabAlign.Left) ? tabBorderPadding : 0;
						toptableftSpace += tab.Rect.Height;
						break;
				}
			} 
		}
		internal void OnResize(NResizeInfo info)
		{
			// Stored so ShrinkTabs can read the new size.
			this.m_ResizeInfo = info;
			bool needLayout = false;
			// Only Shrink mode reacts to a resize; other fit modes leave the tabs unchanged.
			switch(this.m_TabInfo.FitMode)
			{
				case TabFitMode.Shrink:
					needLayout = ShrinkTabs();
					break;
			}
			// After shrinking, Layout places the tabs again using their new lengths.
			if(needLayout)
				this.Layout();
		}
		/// <summary>
		/// Resizes the specified tab strip and all its tabs so they will fit.
		/// </summary> 
		internal bool ShrinkTabs()
		{
			// Calculate how much we need
			Size fullTabAreaSize = this.GetTabsSize();

			// GetTabsSize above gives the current total length along the strip from the present
			// Rect sizes.
			NTabShrinkInfo shrinkInfo = NTabShrinkInfo.Empty;

			int tabCount = this.m_Tabs.Count;
			switch(this.m_TabInfo.MenuAlignment)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					// When the text runs across the strip, its length is not shrunk, and false
					// tells OnResize to skip the new layout.
					if(this.m_TabInfo.TextOrientation == TextOrientation.Vertical90 || 
						this.m_TabInfo.TextOrientation == TextOrientation.Vertical270)
						return false;

					// The available length is the new width minus the first-tab offset minus the
					// gaps of the style.
					shrinkInfo.SizeToFit = m_ResizeInfo.NewSize.Width - this.m_TabInfo.FirstTabOffset;

					// For example, width 300, first-tab offset 4 and five Standard tabs give 300 -
					// 4 - (15 + 2) = 279.
					switch(this.m_TabInfo.Style)
					{
						case TabStyle.MultiDocument:
							shrinkInfo.SizeToFit -= tabCount + 2;
							break;
						case TabStyle.Buttons:
							shrinkInfo.SizeToFit -= tabCount * 5;
							break;
						case TabStyle.Standard:
							shrinkInfo.SizeToFit -= tabCount * 3 + 2;
							break;
					}
					shrinkInfo.CurrentSize = fullTabAreaSize.Width;
					shrinkInfo.PrefferedSize = m_OriginalSize.Width;
					this.ShrinkTabsHorizontal(shrinkInfo);
					break;
				case TabAlign.Left:
				case TabAlign.Right:
					// Only Horizontal text is excluded here; stacked and vertical text run along a
					// vertical strip.
					if(this.m_TabInfo.TextOrientation == TextOrientation.Horizontal)
						return false;

					shrinkInfo.SizeToFit = m_ResizeInfo.NewSize.Height - this.m_TabInfo.FirstTabOffset;
					switch(this.m_TabInfo.Style)
					{
						case TabStyle.MultiDocument:
							shrinkInfo.SizeToFit -= (tabCount + 2);
							break;
						case TabStyle.Buttons:
							shrinkInfo.SizeToFit -= (tabCount * 5);
							break;
						case TabStyle.Standard:
							shrinkInfo.SizeToFit -= ((tabCount * 3) + 2);
							break;
					}
					shrinkInfo.CurrentSize = fullTabAreaSize.Height;
					shrinkInfo.PrefferedSize = m_OriginalSize.Height;
					this.ShrinkTabsVertical(shrinkInfo);
					break;
			}
			// True whenever a shrink pass ran, so the tabs are placed again.
			return true;
		}
		/// <summary>
		/// Shinks the tabs horizontally
		/// </summary>
		/// <param name="info">Shrink information</param>
		internal void ShrinkTabsHorizontal(NTabShrinkInfo info)
		{
			int tabCount = m_Tabs.Count;
			NTab tab;

			// Negative when the tabs are too long, positive when there is room to grow back.
			int diffrance = info.SizeToFit  - info.CurrentSize;
			for(int i = 0; i < tabCount; i++)
			{
				tab = m_Tabs[i];
		
				int width = tab.Rect.Width;
				// Each tab gets a share of the difference in proportion to its current width.
				float proscent = ((float)width) / ((float)info.CurrentSize);
				// For example, CurrentSize 400, SizeToFit 279 and a 100-pixel tab give a share of
				// 0.25 × -121 = -30.25, which rounds up to -30 and leaves a width of 70.
				int addwidth = (int)Math.Ceiling(proscent * diffrance);
				
				width += addwidth;
				// A tab never grows past its measured width and never drops below 3 pixels, so
				// after clamping the total may not equal SizeToFit exactly.
				width = Math.Min(width, tab.SourceRect.Width); 
				width = Math.Max(3, width); 
				tab.Rect.Width = width;
			}
		}
		/// <summary>
		/// Same proportional scaling as ShrinkTabsHorizontal, applied to tab heights for left and
		/// right strips.
		/// </summary>
		internal void ShrinkTabsVertical(NTabShrinkInfo info)
		{
			int tabCount = m_Tabs.Count;
			NTab tab;
			
			int diffrance = info.SizeToFit  - info.CurrentSize;
			for(int i = 0; i < tabCount; i++)
			{
				tab = m_Tabs[i];
		
				int height = tab.Rect.Height;
				float proscent = ((float)height)/((float)info.CurrentSize);
				int addHeight = (int)Math.Ceiling( proscent * diffrance);
				
				height += addHeight;
				// Clamped between 3 pixels and the measured height.
				height = Math.Min(height, tab.SourceRect.Height); 
				height = Math.Max(3, height); 

				tab.Rect.Height = height;
			}
		}
		#endregion

		#region Update Methods
		/// <summary>
		/// Updates all tabs in the strip
		/// </summary>
		internal void UpdateTabs()
		{
			// With a single tab, that tab is both first and last; an empty collection does
			// nothing.
			int count = m_Tabs.Count;
			NTab tab;

			for(int i = 0; i < count; i++)
			{
				tab = m_Tabs[i];
				tab.Index = i;
				tab.IsFirst = (i == 0);
				tab.IsLast = (i == count - 1); 
				tab.Update(m_TabInfo); 
			}
		}
		#endregion
		#region Virtual Methods for Adjusting the text position and image position
		/// <summary>
		/// Called by the Layout object in order to determine the position of a tab's image.
		/// </summary>
		/// <param name="tab">Tab whose image position will be determined.</param>
		/// <returns>Image position.</returns>
		protected internal virtual Rectangle GetTabImageRect(NTab tab)
		{
			// Tabs without an image get an empty rectangle, and the text then uses the full width.
			if (tab.GetImage() == null)
			{
				return Rectangle.Empty;
			}

			int tabImageY  = 0;
			int tabImageX  = 0;

			Size ImageSize = this.m_TabInfo.ImageSize;
			Rectangle tabRect = tab.Rect;

			// The selected offset moves the image only in the Standard style.
			bool Selected = (this.m_TabInfo.Style == TabStyle.Standard) && tab.Selected;      
			int tabPadding = this.m_TabInfo.Parent.m_iHPadding;
			int baseImageSpace = this.m_TabInfo.Parent.m_iHPadding;
			int imageSpace = NTabStrip.ms_iImageTextSpace;

			bool IsTopTabAlignment;

			switch(this.m_TabInfo.MenuAlignment)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					IsTopTabAlignment = (this.m_TabInfo.MenuAlignment == TabAlign.Top);
					switch(this.m_TabInfo.TextOrientation)
					{
						case TextOrientation.StackedHorizontal:
						case TextOrientation.Horizontal:
							// A tab shrunk below 22 pixels in its text direction shows no image.
							if(tabRect.Width < 22)
								return Rectangle.Empty;
							
							tabImageX = tabRect.Left + tabPadding;			
							// Centering rounds an odd remainder downward; for example, height 21
							// and image 16 give 2 + 1 = 3.
							tabImageY = tabRect.Top + (tabRect.Height - ImageSize.Height)/2 +
								( (tabRect.Height - ImageSize.Height) % 2 );
							// A selected tab moves its image outward by the selected offset: up
							// for Top, down for Bottom.
							if(Selected)
							{
								tabImageY += (IsTopTabAlignment) 
									? -this.m_TabInfo.SelectedTabOffset : this.m_TabInfo.SelectedTabOffset;
							}
							break;
						case TextOrientation.Vertical90:
						case TextOrientation.Vertical270:
							if(tabRect.Height < 22)
								return Rectangle.Empty;

							tabImageX = tabRect.Left + (tabRect.Width - ImageSize.Width)/2 +
								( (tabRect.Width - ImageSize.Width) % 2 );
							// Vertical text puts the image at the top edge for Top strips and at
							// the bottom edge for Bottom strips.
							if(IsTopTabAlignment)
							{
								tabImageY = tabRect.Top + tabPadding;
								if(Selected)
								{
									tabImageY -= this.m_TabInfo.SelectedTabOffset;
								}
							}
							else
							{
								tabImageY = tabRect.Bottom - tabPadding - ImageSize.Height;
								if(Selected)
								{
									tabImageY += this.m_TabInfo.SelectedTabOffset;
								}
							}
							break;
					}
					break;
				case TabAlign.Left:
				case TabAlign.Right:
					bool IsLeftAlignment;
					IsLeftAlignment = (this.m_TabInfo.MenuAlignment == TabAlign.Left);
					switch(this.m_TabInfo.TextOrientation)
					{
						case TextOrientation.StackedHorizontal:
						case TextOrientation.Vertical90:
						case TextOrientation.Vertical270:
							if(tabRect.Height < 22)
								return Rectangle.Empty;
							
							tabImageX = tabRect.Left + (tabRect.Width - ImageSize.Width)/2 +
								( (tabRect.Width - ImageSize.Width) % 2 );
							// In a Left strip the image sits at the bottom of the tab, in a Right
							// strip at the top, and selection moves it outward along X.
							if(IsLeftAlignment)
							{
								tabImageY = tabRect.Bottom - tabPadding - ImageSize.Height;
								if(Selected)
								{
									tabImageX -= this.m_TabInfo.SelectedTabOffset;
								}
							}
							else
							{
								tabImageY = tabRect.Top + tabPadding;
								if(Selected)
								{
									tabImageX += this.m_TabInfo.SelectedTabOffset;
								}
							}
							break;
						case TextOrientation.Horizontal:
							if(tabRect.Width < 22)
								return Rectangle.Empty;

							tabImageY = tabRect.Top + (tabRect.Height - ImageSize.Height)/2 +
								( (tabRect.Height - ImageSize.Height) % 2 );
							// Horizontal text in a side strip puts the image at the left edge for
							// Left and at the right edge for Right.
							if(IsLeftAlignment)
							{
								tabImageX = tabRect.Left + tabPadding;
								if(Selected)
								{
									tabImageX -= this.m_TabInfo.SelectedTabOffset;
								}
							}
							else
							{
								tabImageX = tabRect.Right - tabPadding - ImageSize.Width;
								if(Selected)
								{
									tabImageX += this.m_TabInfo.SelectedTabOffset;
								}
							}
							break;
					}
					break;
			}
			return new Rectangle(tabImageX, tabImageY, ImageSize.Width, ImageSize.Height);
		}
		/// <summary>
		/// Called by the layout object in order to determine the position of a tab's text.
		/// </summary>
		/// <param name="tab">Tab whose text position will be determined.</param>
		/// <returns>Text position.</returns>
		protected internal virtual Rectangle	GetTabTextRect(NTab tab)
		{
			// Without a palette no text rectangle is given.
			if(m_TabInfo.Palette == null)
				return Rectangle.Empty;

			int	tabTextY = 0;
			int	tabTextX = 0;
			int	tabTextWidth  = 0;
			int	tabTextHeight = 0;
 
			Size TextSize = tab.m_TextSize;
			Rectangle tabRect = tab.Rect;

			bool isXPThemeEnabled = this.m_TabInfo.Palette.IsXPThemeEnabled;
			int Space		= this.m_TabInfo.Parent.m_iHPadding;
			int baseImageSpace = this.m_TabInfo.Parent.m_iHPadding;
			int imageSpace = 0;
			// The image counts only when the tab's image rectangle is not empty, so m_ImageRect
			// must already hold the result; a tab too short for its image gives its whole length
			// to the text.
			bool ImageExists = (tab.m_ImageRect != Rectangle.Empty);
			bool Selected = (this.m_TabInfo.Style == TabStyle.Standard) && tab.Selected;
			Size ImageSize	= (ImageExists) ? this.m_TabInfo.ImageSize : Size.Empty;
			imageSpace = (ImageExists) ? NTabStrip.ms_iImageTextSpace : 0;
			
			bool IsTopTabAlignment;

			switch(this.m_TabInfo.MenuAlignment)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					IsTopTabAlignment = (this.m_TabInfo.MenuAlignment == TabAlign.Top);
					int maxWidth;
					switch(this.m_TabInfo.TextOrientation)
					{
						case TextOrientation.StackedHorizontal:
						case TextOrientation.Horizontal:
							// Text is capped to the space left after padding, image and gap; for
							// example, tab 70, image 16, padding 3 and gap 4 leave 70 - 16 - 6 - 4
							// = 44.
							maxWidth = tabRect.Width - ImageSize.Width - 2*Space - imageSpace;
							tabTextWidth  = Math.Min(TextSize.Width, maxWidth);
							tabTextHeight = TextSize.Height;
							// The text starts after the left padding and the image, and shifts one
							// more pixel when RightWithoutItalic is positive and XP theming is
							// off.
							tabTextX = tabRect.Left + Space + ImageSize.Width + imageSpace;
							// because the Label has a left and right inset of one
							if(tab.RightWithoutItalic > 0 && !isXPThemeEnabled)
								tabTextX++;

							tabTextY = tabRect.Top + (tabRect.Height - tabTextHeight)/2;
							if(Selected)
							{
								tabTextY += (IsTopTabAlignment)
									? -this.m_TabInfo.SelectedTabOffset : this.m_TabInfo.SelectedTabOffset;
							}
							break;
						case TextOrientation.Vertical90:
						case TextOrientation.Vertical270:
							// For vertical text, width is the text height and height is the text
							// width capped by the space left.
							maxWidth = tabRect.Height - ImageSize.Height - 2*Space - imageSpace;
							tabTextWidth  = TextSize.Height;
							tabTextHeight = Math.Min(TextSize.Width, maxWidth);
							tabTextX = tabRect.Left + (tabRect.Width - tabTextWidth)/2; 
							if(this.m_TabInfo.TextOrientation == TextOrientation.Vertical90)
								tabTextX+=2; // align with the stacked horizontal

							// Top strips put the text below the image; Bottom strips put it above
							// the image, measured from the bottom edge.
							if(IsTopTabAlignment)
							{
								tabTextY = tabRect.Top + Space + ImageSize.Height + imageSpace;
								if(Selected)
									tabTextY-=this.m_TabInfo.SelectedTabOffset;
							}
							else
							{
								tabTextY = tabRect.Bottom - Space - ImageSize.Height - imageSpace - tabTextHeight;
								if(Selected)
									tabTextY+=this.m_TabInfo.SelectedTabOffset;
							}
							break;
					}
					break;
				case TabAlign.Left:
				case TabAlign.Right:
					// Here the flag means Left alignment, which mirrors the image placement in
					// GetTabImageRect.
					IsTopTabAlignment = (this.m_TabInfo.MenuAlignment == TabAlign.Left);
					switch(this.m_TabInfo.TextOrientation)
					{
						case TextOrientation.StackedHorizontal:
						case TextOrientation.Vertical90:
						case TextOrientation.Vertical270:
							maxWidth = tabRect.Height - ImageSize.Height - 2*Space - imageSpace;
							tabTextWidth  = TextSize.Height; 
							tabTextHeight = Math.Min(TextSize.Width, maxWidth);
							tabTextX = tabRect.Left + (tabRect.Width - tabTextWidth)/2; 

							// Left strips start the text below the top padding, above the image at
							// the bottom; Right strips start it after the top image and add one
							// pixel on X.
							if(IsTopTabAlignment)
							{
								tabTextY = tabRect.Top + Space;
								if(Selected)
									tabTextX-=this.m_TabInfo.SelectedTabOffset;
							}
							else
							{
								tabTextX++;
								tabTextY = tabRect.Top + Space + ImageSize.Height + imageSpace;
								if(Selected)
									tabTextX+=this.m_TabInfo.SelectedTabOffset;
							}
							break;
						case TextOrientation.Horizontal:
							// Horizontal text in a side strip follows the image on the left for
							// Left strips and is right-aligned before the image for Right strips.
							maxWidth  = tabRect.Width - ImageSize.Width - 2*Space - imageSpace;
							tabTextWidth  = Math.Min(TextSize.Width, maxWidth);
							tabTextHeight = TextSize.Height;
							tabTextY = tabRect.Top + (tabRect.Height - tabTextHeight)/2;

							if(IsTopTabAlignment)
							{
								tabTextX = tabRect.Left + ImageSize.Width + imageSpace + Space;
								if(Selected)
									tabTextX-=this.m_TabInfo.SelectedTabOffset;
							}
							else
							{
								tabTextX = tabRect.Right - Space - ImageSize.Width - imageSpace - tabTextWidth;
								if(Selected)
									tabTextX+=this.m_TabInfo.SelectedTabOffset;
							}
							break;
					}
					break;
			}
			return new Rectangle(tabTextX, tabTextY, tabTextWidth, tabTextHeight);
		}
		#endregion 
	}

}
