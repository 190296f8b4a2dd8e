/*
 * Holds the layout and hover/press state behind the library's buttons, plus the panel-bar button
 * and a helper that lists a thread's windows. NButtonBaseInfo is bound to one ButtonBase. Measure
 * must run before GetTextRect, because it stores the text size that the layout reads. Mouse
 * handlers move m_State through SetState, which repaints the parent only when the state changes.
 * NPanelBar_NButton paints with the renderer of the NPanelBar two levels up. NWinManager fills a
 * handle list through a native enumeration callback and maps the handles back to WinForms
 * controls.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using ContentAlignment = System.Drawing.ContentAlignment;
using System.ComponentModel;
using System.Collections;

using Nevron.Utility;
using Nevron.Dom;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	#region NButtonBaseInfo
	/// <summary>
	/// NButton Object.
	/// </summary>	
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class NButtonBaseInfo
	{
		#region Constructors and Destructors
		/// <summary>
		/// Creates the info for the specified button.
		/// </summary>
		internal NButtonBaseInfo(ButtonBase parent)
		{
			// The owning button; refreshes, layout and measurement all read it.
			this.m_Parent = parent;	 
			
			this.m_State = InteractiveState.Default;
			
			// These defaults match the ShouldSerialize checks below: 16x16 image, border offset 4,
			// focus rect shown.
			this.m_ImageSize = new Size(16, 16);
			this.m_TextSize = Size.Empty;

			this.m_BorderOffset = 4;
			
			this.m_ShowFacus = false;

			//Defaults
			m_ShowFocusRect = true;
			m_ShowFocusRect_def = true;
			
			m_ImageUseDefaultSize = false;
			m_WrapText = false;
		}

		/// <summary>
		/// Returns the type name.
		/// </summary>
		public override string ToString()
		{
			return "NButton Properties";
		}
		#endregion

		#region Methods
		#region Internal

		//copys properties from one object to another
		public void Copy(NButtonBaseInfo info)
		{
			// current props.
			m_ImageSize = info.m_ImageSize;
			m_ShowFocusRect = info.m_ShowFocusRect;
		}

		//gets the image in the image list and the image
		//this corresponds to the image used by the Buttom
		internal Image GetImage()
		{ 
			// The button's own Image wins over the image list; an index outside 0..Count-1 gives
			// null rather than an exception.
			if(m_Parent.Image != null)
				return m_Parent.Image;

			ImageList imageList = m_Parent.ImageList;
			
			if(imageList == null)
				return null;

			int imageIndex = m_Parent.ImageIndex;

			if(imageIndex < 0 || imageIndex>imageList.Images.Count-1)
				return null;
			
			return imageList.Images[imageIndex];
		}
		#endregion

		#region Rendering
		//measures the button's visual elements
		protected internal virtual void Measure(Graphics g)
		{		
			// Measuring needs the renderer's StringFormat, so a parent without one leaves
			// m_TextSize unchanged.
			if(!(m_Parent is INRendererProvider))
				return;

			NUIRenderer renderer = ((INRendererProvider)m_Parent).Renderer;
			
			if(renderer == null)
				return;

			if(this.m_WrapText)
			{
				// Wrapped text is measured against the paint-rect width, so it depends on
				// BorderOffset. Example: a client width of 100 with offset 4 wraps at 92.
				Rectangle rect = this.GetPaintRect();

				this.m_TextSize = Size.Ceiling(g.MeasureString(m_Parent.Text, m_Parent.Font, rect.Width, renderer.m_StringFormat));
			}
			else
			{
				this.m_TextSize = NUIRenderer.MeasureText(g, m_Parent.Text, m_Parent.Font, renderer.m_StringFormat				);
			}
		}
		
		//fits the rectangle into the paint rectangle
		protected internal virtual void FitRect(ref Rectangle r, Rectangle paint)
		{
			// Moves the origin up to the paint rect's top-left and caps the size at the paint
			// rect's size. Example: r=(0,10,100,20), paint=(4,4,50,30) gives (4,10,50,20).
			r.X = Math.Max(r.Left, paint.Left);
			r.Y = Math.Max(r.Top, paint.Top);
			r.Width = Math.Min(paint.Width, r.Width);
			r.Height = Math.Min(paint.Height, r.Height);
		}

		//gets the paint rectangle
		protected internal virtual Rectangle GetPaintRect()
		{
			//gte the client rectangle and inflate the border offset
			Rectangle  r = m_Parent.ClientRectangle;
			
			// Shrinks each side by the offset: client 100x30 with offset 4 gives (4,4,92,22).
			r.Inflate(-m_BorderOffset, -m_BorderOffset);
	
			return r;
		}

		//gets the image rectangle
		protected internal virtual Rectangle GetImageRect()	
		{	return Rectangle.Empty;		}

		//gets the text rectangle
		protected internal virtual Rectangle GetTextRect()	
		{	return Rectangle.Empty;		}

		//gets the check mark rectangle
		protected internal virtual	Rectangle GetCheckRect()	
		{	return Rectangle.Empty;		}

		//gets the check mark on right to left rectangle
		protected internal virtual Rectangle GetCheckRectRightToLeft() 
		{	return Rectangle.Empty;	}

		//draws the check mark
		protected internal virtual void DrawThemeCheckMark(Graphics g)
		{}

		//draws the radio mark
		protected internal virtual void DrawThemeRadioMark(Graphics g)
		{}
		#endregion

		#region Events

		//mouse down
		protected internal virtual void OnMouseDown(MouseEventArgs e)
		{
			// Only the left button arms the press; the other buttons leave the state alone.
			if(e.Button != MouseButtons.Left)
				return;

			m_MouseDown = true;
			SetState(InteractiveState.Pressed);
		}

		//mouse move
		protected internal virtual void OnMouseMove(MouseEventArgs e)
		{
			// Reads the current cursor position instead of e.Location and converts it to client
			// coordinates.
			Point mp = m_Parent.PointToClient(Control.MousePosition);
			
			if(!m_MouseDown)
			{
				SetState(m_Parent.ClientRectangle.Contains(mp) ? 
					InteractiveState.Hovered : 
					InteractiveState.Default);
			}
			else
			{
				// While pressed, dragging outside shows Hovered rather than Default, so returning
				// inside shows Pressed again.
				SetState(m_Parent.ClientRectangle.Contains(mp) ? 
					InteractiveState.Pressed : 
					InteractiveState.Hovered);
			}
		}

		//mouse up
		protected internal virtual void OnMouseUp(MouseEventArgs e)
		{
			if(e.Button != MouseButtons.Left)
				return;

			// The flag is cleared before the hit test, so later moves fall back to the
			// Hovered/Default logic.
			m_MouseDown = false;

			Point mp = m_Parent.PointToClient(Control.MousePosition);

			SetState(m_Parent.ClientRectangle.Contains(mp) ? 
				InteractiveState.Hovered :
				InteractiveState.Default);
		}

		//mouse enter
		protected internal virtual void OnMouseEnter()
		{
			// Enter and leave are ignored during a press so they don't override the
			// pressed/dragged state set by OnMouseMove.
			if(m_MouseDown)
				return;

			SetState(InteractiveState.Hovered);
		}

		//mouse leave
		protected internal virtual void OnMouseLeave()
		{
			if(m_MouseDown)
				return;

			SetState(InteractiveState.Default);
		}

		//sets the state and invalidates the associated ButtonBase
		protected internal virtual void SetState(InteractiveState state)
		{		
			// The early return avoids repaints on every mouse move when the state is unchanged.
			if(m_State == state)
				return;
			
			m_State = state;
			
			m_Parent.Refresh();
		}
		#endregion

		#region ShouldSerialize
		//deterimnes whether the object should be serislized
		internal bool ShouldSerialize()
		{
			// True as soon as any property differs from its default; WrapText counts only when
			// true, matching its DefaultValue(false).
			if (ShouldSerializeShowFocusRect()) return true;
			if (ShouldSerializeImageSize()) return true;
			if (m_WrapText) return true;
			if (ShouldSerializeBorderOffset()) return true;

			//it not overriden just return false
			return false;
		}

		[System.ComponentModel.Description("Gets or sets a value indicating whether the button will display a focus rect when it contains focus.")]
		[System.ComponentModel.Category("Nevron.ButtonProperties")]
		[NRunTimeBrowsable(true)]
		public bool ShowFocusRect
		{
			get
			{
				return m_ShowFocusRect;
			}
			set
			{
				m_ShowFocusRect = value;

				if(m_Parent != null)
					m_Parent.Refresh();
			}
		}

		/// <summary>
		/// Compares against m_ShowFocusRect_def and not a constant, because subclasses such as
		/// NPanelBar_NButton change that default.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeShowFocusRect()
		{

			return m_ShowFocusRect != m_ShowFocusRect_def;
		}		

		[System.ComponentModel.Category("Nevron.ButtonProperties")]
		[System.ComponentModel.Description("Gets or sets a value indicating whether button's text will support wrapping.")]
		[System.ComponentModel.DefaultValue(false)]
		public bool WrapText
		{
			set
			{
				if(m_WrapText == value)
					return;

				this.m_WrapText = value;

				if(this.m_Parent != null)
					this.m_Parent.Refresh();
			}
			get
			{
				return m_WrapText;
			}
		}

		[System.ComponentModel.Description("Gets or sets the image size for the NButton.")]
		[System.ComponentModel.Category("Nevron.ButtonProperties")]
		[NRunTimeBrowsable(true)]
		public Size ImageSize
		{
			get
			{ 
				return m_ImageSize;
			}
			set 
			{
				// Sizes below 16 in either dimension are rejected with ArgumentException before
				// anything is stored.
				if (value.Width < 16 || value.Height < 16)
					throw new ArgumentException("Minimum ImageSize is (16, 16).");

				m_ImageSize = value; 
				m_Parent.Refresh();
			}
		}

		[System.ComponentModel.Description("Gets or sets the padding from button edges.")]
		[System.ComponentModel.Category("Nevron.ButtonProperties")]
		public int BorderOffset
		{
			set
			{ 
				// The equality test runs before clamping, so any negative value is stored as 0.
				// Example: -3 becomes 0.
				if(m_BorderOffset == value)
					return;

				value = Math.Max(0, value);

				m_BorderOffset = value;
				
				if(m_Parent != null)
					m_Parent.Refresh();
			}
			get
			{
				return m_BorderOffset;
			}	
		}

		[NObfuscatorVisible(false)]
		private bool ShouldSerializeBorderOffset()
		{
			// 4 is the constructor default.
			return m_BorderOffset != 4;
		}

		[NObfuscatorVisible(false)]
		private bool ShouldSerializeImageSize()
		{
			return m_ImageSize != new Size(16, 16);
		}
		#endregion
		#endregion

		#region Properties

		#region Internal
		/// <summary>
		/// Base defaults that subclasses override: no definite check state, no text offset, text
		/// highlighted.
		/// </summary>
		protected internal virtual CheckState CheckState
		{
			get
			{
				return CheckState.Indeterminate;
			}
		}

		protected internal virtual bool TextOffset
		{
			get
			{
				return false;
			}
		}
		#endregion

		#region Protected
		protected internal virtual bool HighlightText
		{
			get
			{
				return true;
			}
		}

		#endregion
		#endregion

		#region Fields
		internal ButtonBase m_Parent;
		
		internal InteractiveState m_State;
	
		internal bool m_ShowFacus;
		internal bool m_ShowFocusRect;
		internal bool m_MouseDown;
		internal bool m_TextOffset;
		internal bool m_ImageUseDefaultSize;
		internal bool m_WrapText;
		internal bool m_bIsChecked;
		internal bool m_bIsCheckedArmed;
		internal bool m_bIsDefault;

		//default proeprties
		//show focus rect
		internal bool m_ShowFocusRect_def;

		//border offset
		internal int m_BorderOffset;

		//image size
		internal Size m_ImageSize;

		//text size
		internal Size m_TextSize;		
		#endregion
	}
	#endregion

	#region NPanelBarButtonInfo
	/// <summary>
	/// The button info of an NOptionButton: the face it lays out its image and text in leaves out
	/// the drop-down arrow on the right and the separator NOptionButton draws 3 px left of it.
	/// </summary>
	internal class NOptionButtonInfo : NButtonDefaultInfo
	{
		internal NOptionButtonInfo(NOptionButton parent) : base(parent)
		{
		}

		protected internal override Rectangle GetPaintRect()
		{
			Rectangle r = base.GetPaintRect();
			NOptionButton button = (NOptionButton)m_Parent;
			if (button.m_bShowArrow)
				r.Width = Math.Max(0, button.GetArrowRect().Left - 3 - r.Left);
			return r;
		}
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class NPanelBarButtonInfo : NButtonDefaultInfo
	{
		internal NPanelBarButtonInfo(ButtonBase parent) : base(parent)
		{
			m_ShowFacus = true;
		}
	}

	/// <summary>
	/// The button info of a plain NButton: the image and the text are each placed in the paint
	/// rectangle by the button's ImageAlign and TextAlign, at ImageSize and the measured text size.
	/// </summary>
	internal class NButtonDefaultInfo : NButtonBaseInfo
	{
		internal NButtonDefaultInfo(ButtonBase parent) : base(parent)
		{
		}
		#region Rendering
		protected internal override Rectangle GetTextRect()
		{			
			Rectangle rect = this.GetPaintRect();

			Size textSize  = this.m_TextSize;
			
			int x = 0, y = 0;

			switch(m_Parent.TextAlign)
			{
				case ContentAlignment.BottomCenter:
					// Centering uses integer division, so an odd leftover pixel goes to the right.
					// A negative x from overly wide text is corrected by FitRect.
					x = rect.Left + (rect.Width - textSize.Width) / 2;
					y = rect.Bottom - textSize.Height;
					break;
				case ContentAlignment.BottomLeft:					
					x = rect.Left;
					y = rect.Bottom - textSize.Height;
					break;
				case ContentAlignment.BottomRight:
					x = rect.Right - textSize.Width;
					y = rect.Bottom - textSize.Height;
					break;
				case ContentAlignment.MiddleCenter:
					x = rect.Left + (rect.Width - textSize.Width) / 2;
					y = rect.Top + (rect.Height - textSize.Height) / 2;
					break;
				case ContentAlignment.MiddleLeft:
					x = rect.Left;
					y = rect.Top + (rect.Height - textSize.Height) / 2;
					break;
				case ContentAlignment.MiddleRight:
					x = rect.Right - textSize.Width;
					y = rect.Top + (rect.Height - textSize.Height) / 2;
					break;
				case ContentAlignment.TopCenter:
					x = rect.Left + (rect.Width - textSize.Width) / 2;
					y = rect.Top;
					break;
				case ContentAlignment.TopLeft:
					x = rect.Left;
					y = rect.Top;
					break;
				case ContentAlignment.TopRight:
					x = rect.Right - textSize.Width;
					y = rect.Top;
					break;
			}
			
			// Example: paint (4,4,92,22), text 40x14, MiddleCenter gives x=4+(92-40)/2=30 and
			// y=4+(22-14)/2=8. Text 120 wide gives x=-10, which FitRect turns into x=4, width 92.
			Rectangle r = new Rectangle(new Point(x, y), textSize);		
			
			FitRect(ref r, rect);

			return r;
		}	

		protected internal override Rectangle GetImageRect()
		{
			Rectangle rect = this.GetPaintRect();

			Size imageSize  = this.m_ImageSize;
			
			int x = 0, y = 0;

			switch(m_Parent.ImageAlign)
			{
				case ContentAlignment.BottomCenter:
					x = rect.Left + (rect.Width - imageSize.Width) / 2;
					y = rect.Bottom - imageSize.Height;
					break;
				case ContentAlignment.BottomLeft:					
					x = rect.Left;
					y = rect.Bottom - imageSize.Height;
					break;
				case ContentAlignment.BottomRight:
					x = rect.Right - imageSize.Width;
					y = rect.Bottom - imageSize.Height;
					break;
				case ContentAlignment.MiddleCenter:
					x = rect.Left + (rect.Width - imageSize.Width) / 2;
					y = rect.Top + (rect.Height - imageSize.Height) / 2;
					break;
				case ContentAlignment.MiddleLeft:
					x = rect.Left;
					y = rect.Top + (rect.Height - imageSize.Height) / 2;
					break;
				case ContentAlignment.MiddleRight:
					x = rect.Right - imageSize.Width;
					y = rect.Top + (rect.Height - imageSize.Height) / 2;
					break;
				case ContentAlignment.TopCenter:
					x = rect.Left + (rect.Width - imageSize.Width) / 2;
					y = rect.Top;
					break;
				case ContentAlignment.TopLeft:
					x = rect.Left;
					y = rect.Top;
					break;
				case ContentAlignment.TopRight:
					x = rect.Right - imageSize.Width;
					y = rect.Top;
					break;
			}
			
			// Same placement as the text, but sized by ImageSize rather than by the actual image.
			Rectangle r = new Rectangle(new Point(x, y), imageSize);			
			
			FitRect(ref r, rect);

			return r;
		}
		#endregion
	}
	#endregion

	#region NPanelBarButtonInfo_XP
	internal class NPanelBarButtonInfo_XP : NPanelBarButtonInfo
	{
		internal NPanelBarButtonInfo_XP(NPanelBar_NButton button) : base(button)
		{

		}
		protected internal override void SetState(InteractiveState state)
		{
			// Compares the requested state, not the mapped one. So requesting Default while
			// Pressed still refreshes.
			if (m_State == state)
				return;

			NPanelBar_NButton button = m_Parent as NPanelBar_NButton;
			NBand  band = button.Parent as NBand;
			switch (band.m_State)
			{
				case BandState.Expanded:
					switch (state)
					{
						// In an expanded band, Default maps to Pressed, so the header stays drawn
						// pressed until hovered. Other band states change nothing.
						case InteractiveState.Default:
						case InteractiveState.Pressed:
							this.m_State = InteractiveState.Pressed;
							break;

						case InteractiveState.Hovered:
							this.m_State = InteractiveState.Hovered;
							break;
					}

					button.Refresh();
					break;

				case BandState.Collapsed:
					base.SetState(state);
					break;
			}
		}
	}
	#endregion

	#region NPanelBar_NButton
	//NButton internal clas
	[ToolboxItem(false)]
	internal class NPanelBar_NButton : NButton
	{
		public NPanelBar_NButton()
		{
			this.Height = 20;
			this.Dock = DockStyle.Top;

			// Both the value and its default are false, so a hidden focus rect is not serialized.
			m_Info.m_ShowFocusRect = false;
			m_Info.m_ShowFocusRect_def = false;
		}

		public override void NotifyDefault(bool value)
		{
			base.NotifyDefault (value);

			// Runs after the base call, so the flag always ends up false.
			m_Info.m_ImageUseDefaultSize = false;
		}


		#region Overrides

		protected override NButtonBaseInfo CreateButtonInfo()
		{
			//to fully control the Band buttons rendering we use a ButtonInfo different from the default NButtonInfo class 
			return new NPanelBarButtonInfo_XP(this);
		}
		public override void ApplyPalette(NPalette Palette)
		{
			// NOP.
		}
		protected override void OnPaint(PaintEventArgs e)
		{
			NPanelBarRenderer renderer = Renderer as NPanelBarRenderer;

			if(renderer == null)
				return;

			Graphics g = e.Graphics;

			// Measure first so that the text size used by DrawButtonText is current.
			m_Info.Measure(g);

			g.Clear(this.BackColor);

			NBand band = this.Parent as NBand;

			// The draw order matters: each later layer paints over the earlier ones.
			renderer.DrawButtonBackground(g, band);
			renderer.DrawButtonBorder(g, band);
			renderer.DrawButtonImage(g, band);
			renderer.DrawButtonText(g, band);			
		}
		protected override NButtonRenderer CreateRendererCore()
		{	
			return null;
		}
		public override NUIRenderer Renderer
		{
			get
			{ 
				// The parent is expected to be an NBand and the grandparent an NPanelBar, whose
				// renderer is shared. The setter ignores assignments.
				if(this.Parent == null || this.Parent.Parent == null)
					return null;

				NPanelBarRenderer renderer = (this.Parent.Parent as NPanelBar).m_Renderer;

				return renderer;
			}
			set
			{
			}
		}
		#endregion		
		#region Internal
		//Internal
		internal BorderPart GetBackgroundBorderPart()
		{
			NBand band = this.Parent as NBand;
			NPanelBar panelBar = band.Parent as NPanelBar;
			
			int count = panelBar.Controls.Count;
			int index = panelBar.Controls.IndexOf(band);

			NBand band1 = null;

			if( index > 0)
				band1 = panelBar.Controls[index - 1] as NBand;

			NBand band2 = null;

			if(index < count - 1)
				band2 = panelBar.Controls[index + 1] as NBand;
			
			// Example: for bands [A expanded, B collapsed, C collapsed], B gets Top|Bottom and C
			// gets None. An expanded band gets only Bottom.
			BorderPart parts = BorderPart.None;
			
			switch(band.m_State)
			{
				case BandState.Expanded :
					parts |= BorderPart.Bottom;
					break;

				case BandState.Collapsed :
					if(band1 != null && band1.m_State == BandState.Expanded)						
						parts |= BorderPart.Top;
					
					if(band2 != null)
						parts |= BorderPart.Bottom;
					
					break;
			}

			return parts;
		}
		#endregion		
	}
	#endregion

	#region NWinManager
	internal class NWinManager
	{
		internal ArrayList				m_List;
		internal Nevron.Utility.EnumThreadWindowsCallback m_EnumCallBack;

		internal NWinManager()
		{
			m_List = new ArrayList();
			// The delegate is kept in a field so it stays referenced while native code calls it.
			m_EnumCallBack = new Nevron.Utility.EnumThreadWindowsCallback(EnumThreadWindowsProc);
		}
		
		internal bool EnumThreadWindowsProc(IntPtr hWnd, IntPtr lParam)
		{
			m_List.Add(hWnd);
			
			// Returning true keeps EnumThreadWindows going through all the thread's windows.
			return true;
		}

		internal void ClearEnumWindowsList()
		{
			m_List.Clear();
			
			// Despite the name, this also refills m_List with the current thread windows.
			Nevron.Utility.NUser32.EnumThreadWindows(NUIManager.ThreadID, m_EnumCallBack, IntPtr.Zero); 
		}

		internal ArrayList GetWindowList()
		{
			m_List.Clear();
			
			Nevron.Utility.NUser32.EnumThreadWindows(NUIManager.ThreadID, m_EnumCallBack, IntPtr.Zero); 
			
			ArrayList list = new ArrayList();
			
			for (int i = 0, count = m_List.Count; i < count; i++)
			{
				// Handles of windows that are not WinForms controls give null and are skipped.
				Control c = Control.FromHandle((IntPtr)m_List[i]);
				
				if(c != null)
					list.Add(c);
			}

			return list;
		}
	}
	#endregion	
}
