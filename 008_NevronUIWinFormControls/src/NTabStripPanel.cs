/*
 * Hosts an NTabStrip and a small panel of scroll-left, scroll-right and close buttons inside an
 * NTabControl. Scrolling works by moving the strip's Location to negative offsets within this
 * panel. The scroll buttons shift it by m_iScrollStep, EnsureVisible shifts it just far enough to
 * show a tab, and SetBoundsCore pulls it back toward zero when the panel grows. UpdateLayout sizes
 * the strip, then the button panel, then the buttons inside it, and each step reads sizes set by
 * the step before. Painting either draws classic-theme edge lines or hands off to the control's
 * renderer.
 */
namespace Nevron.UI.WinForm.Controls
{
	[System.ComponentModel.ToolboxItem(false)]
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public class NTabStripPanel : System.Windows.Forms.Panel
	{
		internal NTabStrip m_TabStrip;
		internal NTabArrowButton m_ButtonClose;
		internal NTabArrowButton m_ButtonScrollLeft;
		internal NTabArrowButton m_ButtonScrollRight;
		internal NContainerPanel m_ButtonPanel;
		/// <summary>
		/// These flags decide which buttons UpdateButtonPanel attaches to the button panel and how
		/// long that panel is.
		/// </summary>
		internal bool m_bShowClose;		
		internal bool m_bShowScroll;
		/// <summary>
		/// Square 16x16 buttons; the button panel's length is button count × this width + 6.
		/// </summary>
		internal System.Drawing.Size m_ButtonSize;
		/// <summary>
		/// Pixels the strip moves per scroll-button click.
		/// </summary>
		internal int m_iScrollStep;

		public NTabStripPanel(NTabControl ctrl)
		{
			
			SetStyle(System.Windows.Forms.ControlStyles.UserPaint, true);
			SetStyle(System.Windows.Forms.ControlStyles.DoubleBuffer, true);
			SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(System.Windows.Forms.ControlStyles.ResizeRedraw, true);
			SetStyle(System.Windows.Forms.ControlStyles.SupportsTransparentBackColor, true);
			SetStyle(System.Windows.Forms.ControlStyles.Selectable, false);

			TabStop					= false;
			BackColor				= System.Drawing.Color.Transparent;
			
			m_ButtonSize		= new System.Drawing.Size(16, 16);
			m_iScrollStep			= 20;

			m_bShowScroll		= true;
			m_bShowClose		= false;
			
			// The strip exists before the panel joins its parent: the parent's layout sets the
			// panel's bounds, and SetBoundsCore reads the strip.
			CreateTabStrip();
			CreateButtons();

			// Attaching to the tab control comes last, after the strip and buttons exist.
			Parent					= ctrl;

		}
		
		/// <summary>
		/// When the panel grows along the strip while the strip is scrolled (negative offset), the
		/// strip is moved back by the growth, clamped at 0. Width is still the old value here
		/// because base runs afterwards. Example: Left -30, width 200→220 gives Left -10; growing
		/// by 50 instead gives Left 0.
		/// </summary>
		protected override void SetBoundsCore(int x, int y, int width, int height, System.Windows.Forms.BoundsSpecified specified)
		{
			TabAlign tabAlign	= m_TabStrip.TabAlign;

			switch(tabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					if((width > Width) && (m_TabStrip.Left < 0))
					{
						int deltaWidth = (width - Width);
						
						if(m_TabStrip.Left + deltaWidth > 0)
						{
							m_TabStrip.Left = 0;
						}
						else
						{
							m_TabStrip.Left += deltaWidth;
						}
					}
					break;

				case TabAlign.Left:
				case TabAlign.Right:
					if((height > Height) && (m_TabStrip.Top < 0))
					{
						int deltaHeight = (height - Height);
						
						if(m_TabStrip.Top + deltaHeight > 0)
						{
							m_TabStrip.Top = 0;
						}
						else
						{
							m_TabStrip.Top += deltaHeight;
						}
					}
					break;
			}

			base.SetBoundsCore(x, y, width, height, specified);
		}

		protected override void OnPaint(System.Windows.Forms.PaintEventArgs e)
		{
			// The renderer and palette come from the parent tab control.
			NTabControl			tabControl	= Parent as NTabControl;
			NTabControlRenderer	renderer	= tabControl.m_Renderer;

			System.Drawing.Rectangle		clientRect	= ClientRectangle;
			System.Drawing.Graphics			g			= e.Graphics;
			
			if (renderer.m_Palette.IsWindowsClassicThemeEnabled)
			{
				// Shrinking by one keeps the right and bottom edge lines inside the drawable area.
				clientRect.Width -=1;
				clientRect.Height -=1;

				System.Drawing.Color			Control			= renderer.m_Palette.m_ColorTable.m_Control.Color;
				System.Drawing.Color			ControlLight	= System.Windows.Forms.ControlPaint.Light(Control, 0.4f);
				System.Drawing.Color			ControlLightLight = System.Windows.Forms.ControlPaint.LightLight(Control);
				System.Drawing.Color			ControlDark		= System.Windows.Forms.ControlPaint.Dark(Control, .3f);
				System.Drawing.Color			ControlDarkDark = System.Windows.Forms.ControlPaint.Dark(Control, .6f);

				// The strip's bounds mark where the tabs end, so most edge lines run from there to
				// the panel's end, across the area around the buttons.
				System.Drawing.Rectangle		rect			= m_TabStrip.Bounds;
				System.Drawing.Pen			pen				= renderer.m_Pen;

				switch(m_TabStrip.TabAlign)
				{
					case TabAlign.Top:
						pen.Color = ControlDark;
						g.DrawLine(pen, clientRect.Right - 2, clientRect.Bottom, clientRect.Right - 1, clientRect.Bottom );
						pen.Color = ControlLight;
						g.DrawLine(pen, rect.Right, clientRect.Bottom, clientRect.Right - 2, clientRect.Bottom );
						pen.Color = ControlLightLight;
						g.DrawLine(pen, rect.Right, clientRect.Bottom - 1, clientRect.Right - 1, clientRect.Bottom - 1 );
						pen.Color = ControlDarkDark;
						g.DrawLine(pen, clientRect.Right, clientRect.Bottom - 1, clientRect.Right, clientRect.Bottom );
						break;
						
					case TabAlign.Bottom:
						pen.Color = ControlDark;
						g.DrawLine(pen, rect.Right, clientRect.Top, clientRect.Right - 1, clientRect.Top );
						pen.Color = ControlDarkDark;
						g.DrawLine(pen, rect.Right, clientRect.Top + 1, clientRect.Right - 1, clientRect.Top + 1 );
						g.DrawLine(pen, clientRect.Right, clientRect.Top, clientRect.Right, clientRect.Top + 1 );
						break;
						
					case TabAlign.Left:
						pen.Color = ControlLightLight;
						g.DrawLine(pen, clientRect.Right - 1, rect.Bottom, clientRect.Right - 1, clientRect.Bottom );
						pen.Color = ControlLight;
						g.DrawLine(pen, clientRect.Right, rect.Bottom, clientRect.Right, clientRect.Bottom - 1 );
						pen.Color = ControlDarkDark;
						g.DrawLine(pen, clientRect.Right - 1, clientRect.Bottom, clientRect.Right, clientRect.Bottom );
						pen.Color = ControlDark;
						g.DrawLine(pen, clientRect.Right, clientRect.Bottom - 1,clientRect.Right + 1, clientRect.Bottom - 1 );
						break;
						
					case TabAlign.Right:
						pen.Color = ControlDark;
						g.DrawLine(pen, clientRect.Left, rect.Bottom - 1, clientRect.Left, clientRect.Bottom - 1 );
						pen.Color = ControlDarkDark;
						g.DrawLine(pen, clientRect.Left + 1, rect.Bottom, clientRect.Left + 1, clientRect.Bottom );
						g.DrawLine(pen, clientRect.Left, clientRect.Bottom, clientRect.Left + 1, clientRect.Bottom );				
						break;
				}
			}
			else
			{
				// Outside the classic theme, the renderer draws the whole background using the
				// strip layout's rectangle.
				renderer.RenderScroller(g, clientRect, m_TabStrip.m_Layout.m_Rect);
			}
		}

		protected override void OnResize(System.EventArgs e)
		{
			base.OnResize(e);

			// if the parent is null nothing more can be performed
			if(Parent == null)
			{
				return;
			}

			switch(m_TabStrip.TabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					
					// A refresh is needed only when the button panel's start lies within the
					// strip's extent, i.e. the buttons overlap tabs.
					if(m_ButtonPanel.Left < m_TabStrip.Right)
					{
						m_TabStrip.Refresh();
					}
					break;

				case TabAlign.Left:
				case TabAlign.Right:
				
					if(m_ButtonPanel.Top < m_TabStrip.Bottom)
					{
						m_TabStrip.Refresh();
					}
					break;
			}		
		}

		/// <summary>
		/// The strip starts at the origin; scrolling later moves it into negative coordinates.
		/// </summary>
		internal void CreateTabStrip()
		{
			m_TabStrip				= new NTabStrip();
			m_TabStrip.Location	= new System.Drawing.Point(0, 0);
			m_TabStrip.BackColor	= System.Drawing.Color.Transparent;
			m_TabStrip.Parent=this;
		}
		internal void UpdateBackColor()
		{			
			if(BackColor == System.Drawing.Color.Transparent)
			{
			}			
		}
		internal void UpdateLayout()
		{
			
			UpdateTabStripSize();
			UpdateButtonPanel();
			UpdateButtons();
		}
		/// <summary>
		/// The button panel is brought to the front so it stays above the strip. The close button
		/// is not parented here; UpdateButtonPanel attaches it when m_bShowClose is on.
		/// </summary>
		internal void CreateButtons()
		{
			m_ButtonPanel							= new NContainerPanel();
			m_ButtonPanel.AutoScroll				= false;
			m_ButtonPanel.Parent					= this;
			m_ButtonPanel.Dock						= System.Windows.Forms.DockStyle.None;
			m_ButtonPanel.BringToFront();
			
			m_ButtonClose			= new NTabArrowButton(TabArrowbuttonType.Close);
			m_ButtonScrollLeft			= new NTabArrowButton(TabArrowbuttonType.LeftScroll);
			m_ButtonScrollLeft.Parent	= m_ButtonPanel ;
			m_ButtonScrollRight			= new NTabArrowButton(TabArrowbuttonType.RightScroll);
			m_ButtonScrollRight.Parent	= m_ButtonPanel;
			
			m_ButtonClose.Click	+= new System.EventHandler(ButtonClose_Click);
            m_ButtonScrollLeft.Click += new System.EventHandler(ButtonScrollLeft_Click);
			m_ButtonScrollRight.Click	+= new System.EventHandler(ButtonScrollRight_Click);

		}
		/// <summary>
		/// Counts 1 for the close button and 2 for the scroll pair, then sets the panel's size and
		/// position. Example: both shown gives 3 buttons, so the length is 3×16+6 = 54; with Top
		/// alignment the panel sits at x = Width-54, y 0, with height Height-2. Bottom places it at
		/// y 2.
		/// </summary>
		internal void UpdateButtonPanel()
		{
			TabAlign tabAlign					= m_TabStrip.TabAlign;

			int buttonCount						= 0;			
			// A button is attached while its flag is on and detached when it is off.
			if(m_bShowClose)
			{
				if(m_ButtonClose.Parent == null)
				{
					m_ButtonClose.Parent = m_ButtonPanel;
				}
				
				buttonCount++;
			}
			else
			{
				m_ButtonClose.Parent = null;
			}

			if(m_bShowScroll)
			{
				if(m_ButtonScrollLeft.Parent == null)
				{
					m_ButtonScrollLeft.Parent = m_ButtonPanel;
				}
				if(m_ButtonScrollRight.Parent == null)
				{
					m_ButtonScrollRight.Parent = m_ButtonPanel;
				}

				buttonCount += 2;
			}
			else
			{
				m_ButtonScrollLeft.Parent = null;
				m_ButtonScrollRight.Parent = null;
			}

			switch(tabAlign)
			{
				case TabAlign.Top:
					if(buttonCount > 0)
					{
						m_ButtonPanel.Width	= (buttonCount * m_ButtonSize.Width) + 6;
						m_ButtonPanel.Height	= Height - 2;
						m_ButtonPanel.Location = new System.Drawing.Point(Width - m_ButtonPanel.Width, 2 - 2);
					}
					else
					{
						// With no buttons the panel collapses to zero length; the other dimension
						// keeps its last value.
						m_ButtonPanel.Width	= 0;
					}
					break;

				case TabAlign.Bottom:
					if(buttonCount > 0)
					{
						m_ButtonPanel.Width	= (buttonCount * m_ButtonSize.Width) + 6;
						m_ButtonPanel.Height	= Height - 2;
						m_ButtonPanel.Location = new System.Drawing.Point(Width - m_ButtonPanel.Width, 2);
					}
					else
					{
						m_ButtonPanel.Width	= 0;
					}

					break;

				case TabAlign.Left:
					if(buttonCount > 0)
					{
						// Vertical strips reuse the button width for the length along the strip,
						// which assumes square buttons.
						m_ButtonPanel.Height	= (buttonCount * m_ButtonSize.Width) + 6;
						m_ButtonPanel.Width	= Width - 2;
						m_ButtonPanel.Location = new System.Drawing.Point(0, Height - m_ButtonPanel.Height);
					}
					else
					{
						m_ButtonPanel.Height	= 0;
					}

					break;

				case TabAlign.Right:
					if(buttonCount > 0)
					{
						m_ButtonPanel.Height	= (buttonCount * m_ButtonSize.Width) + 6;
						m_ButtonPanel.Width	= Width - 2;
						m_ButtonPanel.Location = new System.Drawing.Point(2, Height - m_ButtonPanel.Height);
					}
					else
					{
						m_ButtonPanel.Height	= 0;
					}
					break;
			}
		}
		/// <summary>
		/// Lays the buttons out from the panel's start and centres them across it. Horizontal
		/// example: scroll-left at x 1, scroll-right at 17, close at 33. Vertical strips add a
		/// 1-pixel gap. The close button gets bounds even while it is not attached.
		/// </summary>
		internal void UpdateButtons()
		{
			TabAlign tabAlign					= m_TabStrip.TabAlign;
			System.Drawing.Point	location;
			int centerX;
			int centerY;


			switch(tabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					centerY					= (m_ButtonPanel.Height - m_ButtonSize.Height) / 2;
					location				= new System.Drawing.Point(1, centerY);
					if(m_bShowScroll)
					{					
						m_ButtonScrollLeft.Bounds	= new System.Drawing.Rectangle(location, m_ButtonSize);
						location.X			+= m_ButtonSize.Width;

						m_ButtonScrollRight.Bounds		= new System.Drawing.Rectangle(location, m_ButtonSize);
						location.X			+= m_ButtonSize.Width;
					}
					m_ButtonClose.Bounds		= new System.Drawing.Rectangle(location, m_ButtonSize);
					break;

				case TabAlign.Left:
				case TabAlign.Right:
					centerX					= (m_ButtonPanel.Width - m_ButtonSize.Width) / 2;
					location				= new System.Drawing.Point(centerX, 1);
					if(m_bShowScroll)
					{
						m_ButtonScrollLeft.Bounds	= new System.Drawing.Rectangle(location, m_ButtonSize);
						location.Y			+= m_ButtonSize.Height + 1;

						m_ButtonScrollRight.Bounds	= new System.Drawing.Rectangle(location, m_ButtonSize);
						location.Y			+= m_ButtonSize.Height + 1;
					}
					m_ButtonClose.Bounds		= new System.Drawing.Rectangle(location, m_ButtonSize);
					break;
			}

			UpdateButtonStates();
		}
		/// <summary>
		/// Scroll-left is enabled while the strip is shifted before the origin, and scroll-right
		/// while the strip's end reaches past the button panel's start. Close needs at least one
		/// tab.
		/// </summary>
		internal void UpdateButtonStates()
		{
			TabAlign tabAlign					= m_TabStrip.TabAlign;
			switch(tabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					m_ButtonScrollLeft.Enabled		= m_TabStrip.Location.X < 0;
					m_ButtonScrollRight.Enabled		=	(m_TabStrip.Right > m_ButtonPanel.Left);
					break;

				case TabAlign.Left:
				case TabAlign.Right:
					m_ButtonScrollLeft.Enabled		= m_TabStrip.Top < 0;
					m_ButtonScrollRight.Enabled		= (m_TabStrip.Bottom > m_ButtonPanel.Top);
					break;
			}

			m_ButtonClose.Enabled			= (m_TabStrip.Tabs.Count > 0);
			
			m_ButtonPanel.Visible		= ShouldShowButtons();
		}
		internal void UpdateTabStripSize()
		{
			TabAlign tabAlign					= m_TabStrip.TabAlign;

			switch(tabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					m_TabStrip.Height		= Height;
					break;

				case TabAlign.Left:
				case TabAlign.Right:
					m_TabStrip.Width		= Width;
					break;
			}
		}

		/// <summary>
		/// Hidden when the panel is disabled. MultiDocument style always shows the panel. Standard
		/// and Buttons show it when close is enabled, or, with scrolling only, when the strip
		/// extends past the panel's far edge. Any other style returns false.
		/// </summary>
		internal bool ShouldShowButtons()
		{
			if(!Enabled)
			{
				return false;
			}

			switch(m_TabStrip.TabStyle)
			{
				case TabStyle.MultiDocument:
					return true;

				case TabStyle.Standard:
				case TabStyle.Buttons:

				if(m_bShowClose)
				{
					return true;
				}
				
				if(!m_bShowScroll)
				{
					return false;
				}

				switch(m_TabStrip.TabAlign)
				{
					case TabAlign.Top:
					case TabAlign.Bottom:
						return (m_ButtonPanel.Right < m_TabStrip.Width);

					case TabAlign.Left:
					case TabAlign.Right:
						return (m_ButtonPanel.Bottom < m_TabStrip.Height);
				}
					break;
			}
			return false;
		}

		/// <summary>
		/// These helpers only move the strip; they neither clamp nor refresh button states, so
		/// callers do both.
		/// </summary>
		internal void OffsetRight(int offset)
		{
			int X = m_TabStrip.Location.X + offset;

			m_TabStrip.Location = new System.Drawing.Point(X, m_TabStrip.Location.Y);
		}
		internal void OffsetLeft(int offset)
		{
			int X = m_TabStrip.Location.X - offset;

			m_TabStrip.Location = new System.Drawing.Point(X, m_TabStrip.Location.Y);
		}
		internal void OffsetDown(int offset)
		{
			m_TabStrip.Location = new System.Drawing.Point(m_TabStrip.Location.X, m_TabStrip.Location.Y + offset);
		}
		internal void OffsetUp(int offset)
		{
			m_TabStrip.Location = new System.Drawing.Point(m_TabStrip.Location.X, m_TabStrip.Location.Y - offset);
		}

		/// <summary>
		/// Does nothing if the tab already lies inside the strip's client rectangle. Scrolling back
		/// moves by the exact shortfall; scrolling forward adds m_iFirstTabOffset + 2. Example: tab
		/// right 250, client right 200, first offset 4 → OffsetLeft(56).
		/// </summary>
		internal void EnsureVisible(NTab tab)
		{
			System.Drawing.Rectangle		rect = tab.m_Bounds;

			System.Drawing.Rectangle		screen = m_TabStrip.GetClientRectangle();
			if(screen.Contains(rect))
			{
				return;
			}

			int first = m_TabStrip.m_iFirstTabOffset + 2;
			switch(m_TabStrip.TabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					if(rect.Left < screen.Left)
					{
						OffsetRight(screen.Left - rect.Left);
					}
					else if(rect.Right > screen.Right)
					{
						OffsetLeft(rect.Right - screen.Right + first);
					}
					break;

				case TabAlign.Left:
				case TabAlign.Right:
					if(rect.Top < screen.Top)
					{
						OffsetDown(screen.Top - rect.Top);
					}
					else if(rect.Bottom > screen.Bottom)
					{
						OffsetUp(rect.Bottom - screen.Bottom + first);
					}
					break;				
						
			}
			UpdateButtonStates();
		}
		/// <summary>
		/// Removes the selected tab's page (its Param as NTabPage) from the tab control, then
		/// selects the tab at the same index, clamped to the last index. Example: 3 tabs, close
		/// index 2; if 2 tabs remain, index becomes 1.
		/// </summary>
		protected virtual void ButtonClose_Click(object sender, System.EventArgs e)
		{
			NTab tab				= m_TabStrip.SelectedTab;
			NTabControl tabControl	= Parent as NTabControl;

			int index				= m_TabStrip.Tabs.IndexOf(tab);
			NTabPage page			= tab.m_Param as NTabPage;

			tabControl.Controls.Remove(page);
			
			index = System.Math.Min(m_TabStrip.Tabs.Count - 1, index);
			// No selection is made once the strip has no tabs.
			if(m_TabStrip.Tabs.Count > 0)
			{
				m_TabStrip.SetSelected(m_TabStrip.Tabs[index]);
			}
		}
        /// <summary>
        /// Moves the strip toward its start by one step, but never past offset 0. Example: Left
        /// -12, step 20 → offset 12 → Left 0.
        /// </summary>
        protected virtual void ButtonScrollLeft_Click(object sender, System.EventArgs e)
		{
			int offset = m_iScrollStep;
			TabAlign tabAlign = m_TabStrip.TabAlign;

			switch(tabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					if(m_TabStrip.Left + offset > 0)
					{
						offset = -m_TabStrip.Left;
					}
					OffsetRight(offset);
					break;

				case TabAlign.Left:
				case TabAlign.Right:
					if(m_TabStrip.Top + offset > 0)
					{
						offset = -m_TabStrip.Top;
					}
					OffsetDown(offset);
					break;
			}

			UpdateButtonStates();
		}

		/// <summary>
		/// Moves the strip toward its end by one step, but stops when its end meets the button
		/// panel's start. Example: Right 230, panel Left 220, step 20 → 210 &lt; 220, so the offset
		/// becomes 10 and Right becomes 220.
		/// </summary>
		protected virtual void ButtonScrollRight_Click(object sender, System.EventArgs e)
		{			
			int offset = m_iScrollStep;
			TabAlign tabAlign = m_TabStrip.TabAlign;

			switch(tabAlign)
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
					if(m_TabStrip.Right - offset < m_ButtonPanel.Left)
					{
						offset = m_TabStrip.Right - m_ButtonPanel.Left;
					}
					OffsetLeft(offset);
					break;

				case TabAlign.Left:
				case TabAlign.Right:
					if(m_TabStrip.Bottom - offset < m_ButtonPanel.Top)
					{
						offset = m_TabStrip.Bottom - m_ButtonPanel.Top;
					}
					OffsetUp(offset);
					break;
			}

			UpdateButtonStates();			
		}
	}
}
