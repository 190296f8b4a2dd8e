/*
 * Holds a control's 3D border settings (style, interactive flag, base color) and turns them into
 * non-client geometry and painting. A Default style is resolved through the owning
 * INControlBorderProvider, or to Flat when there is none. The resolved style gives BorderWidth,
 * which is kept in CachedBorderWidth. AdjustNonClientArea shrinks the client rectangle by that
 * width on every side, and PaintWindowBorder/DrawBorderRect paint into the frame it leaves.
 * Setting Style, copying or editing calls Update, which recomputes the width and asks the provider
 * to refresh its border. ShowEditor edits a copy and writes it back only on OK.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.Drawing.Design;
using Nevron.UI;
using Nevron.UI.WinForm.Design;
using Nevron.Utility;
using Nevron.Dom;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Border settings object edited in the designer through BorderEditor and exposed as a property
	/// page.
	/// </summary>
	[Editor((typeof(BorderEditor)),typeof(UITypeEditor))]
	public class NControlBorder : INPropertyPageProvider
	{
		#region Member variables

		/// <summary>
		/// Stored style; Default means take the provider's DefaultBorderStyle, or Flat without a
		/// provider.
		/// </summary>
		internal Nevron.UI.BorderStyle3D StyleValue;
		internal bool				IsInteractive;
		/// <summary>
		/// Color.Empty means no explicit color, so BaseColor falls back to the provider's or the
		/// system control color.
		/// </summary>
		internal Color				BaseColorValue;

		/// <summary>
		/// Frame width in pixels used for the non-client area; it starts at 2 until a provider or
		/// Update supplies the real value.
		/// </summary>
		[NonSerialized]
		internal int				CachedBorderWidth;
		/// <summary>
		/// Provider is the parent control cast to the interface; it is null when the control does
		/// not implement it, and most painting then does nothing.
		/// </summary>
		[NonSerialized]
		internal INControlBorderProvider m_Parent;
		/// <summary>
		/// Plain control reference kept so ShowEditor can build an editing copy bound to the same
		/// control.
		/// </summary>
		[NonSerialized]
		internal Control			m_Control;
		
		#endregion

		#region Construction/Destruction

		public NControlBorder()
		{
			this.CachedBorderWidth = 2;
			this.StyleValue = Nevron.UI.BorderStyle3D.Default;
			this.IsInteractive = false;
			this.BaseColorValue = Color.Empty;
		}

		/// <summary>
		/// When the control is not a provider, the width stays at 2.
		/// </summary>
		public NControlBorder(Control parent) : this()
		{
			this.m_Control = parent;
			this.m_Parent = parent as INControlBorderProvider;

			this.CachedBorderWidth = (m_Parent == null) ? 2 : m_Parent.BorderWidth;
		}
		#endregion
		 
		#region Properties

		/// <summary>
		/// Builds a new page on each read, bound directly to this instance rather than to a copy.
		/// </summary>
		public NPropertyPage PropertyPage
		{
			get
			{
				return new NControlBorderPropertyPage(this);
			}
		}

		#endregion

		#region Methods
		
		/// <summary>
		/// Returns a String that represents the current Object.
		/// </summary>
		/// <returns>A System.String that represents the current System.Object.</returns>
		public override string ToString()
		{
			return "Style:" + StyleValue + "; Interactive:" + IsInteractive;
		}

		/// <summary>
		/// Copies the properties from the specified NControlBorder object.
		/// </summary>
		public void Copy(NControlBorder border)
		{
			// After the field copy, Update recomputes the width from the copied style and notifies
			// the provider.
			NUISystem.CopyFields(border, this);

			// Update
			Update();
		}
		
		/// <summary>
		/// Shows the NControlBorder property editor dialog.
		/// </summary>
		public DialogResult ShowEditor()
		{
			// The dialog edits a copy, so Cancel leaves this border unchanged.
			NControlBorder border = new NControlBorder(m_Control);
			border.Copy(this);
			NControlBorderPropertyPage page = new NControlBorderPropertyPage(border);

			PropertyPageForm dialog = new PropertyPageForm(page);
			if(dialog.ShowDialog() != DialogResult.OK)
				return DialogResult.Cancel;

			Copy(border);
			Update();

			return DialogResult.OK;
		}

		/// <summary>
		/// Called while handling a non-client size calculation; the first rectangle of the
		/// parameters arrives as the window rectangle and leaves as the client rectangle.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		unsafe public void
		AdjustNonClientArea(ref Message m)
		{
			if(CachedBorderWidth == 0)
				return;
			
			//
			// We should figure out the new client area
			//
			NWin32.NCCALCSIZE_PARAMS * lpNcp = 
				(NWin32.NCCALCSIZE_PARAMS *)(void *)m.LParam;
			
			// For example, with width 3 a window spanning 0..100 horizontally leaves a client area
			// spanning 3..97.
			lpNcp->rgc1.left += CachedBorderWidth;
			lpNcp->rgc1.right -= CachedBorderWidth;
			lpNcp->rgc1.top += CachedBorderWidth;
			lpNcp->rgc1.bottom -= CachedBorderWidth;
		}

		/// <summary>
		/// The style argument is not read; the width comes from the provider's BorderWidth, or from
		/// this object's own BorderWidth without a provider.
		/// </summary>
		internal void UpdateBorderWidth(Nevron.UI.BorderStyle3D style)
		{
			this.CachedBorderWidth = (m_Parent == null) ? BorderWidth : m_Parent.BorderWidth;
		}

		/// <summary>
		/// Painted line thickness, one less than BorderWidth for the same style (Raised gives 2
		/// here, 3 there); the extra pixel is filled with the back color in DrawBorderRect.
		/// </summary>
		internal int GetBorderThickness(Nevron.UI.BorderStyle3D style)
		{
			switch(style)
			{
				case Nevron.UI.BorderStyle3D.Flat:
				case Nevron.UI.BorderStyle3D.RaisedInner:
				case Nevron.UI.BorderStyle3D.RaisedOuter:
				case Nevron.UI.BorderStyle3D.SunkenInner:
				case Nevron.UI.BorderStyle3D.SunkenOuter:
					return 1;
				case Nevron.UI.BorderStyle3D.Raised:
				case Nevron.UI.BorderStyle3D.Sunken:
				case Nevron.UI.BorderStyle3D.Etched:
				case Nevron.UI.BorderStyle3D.Bump:
					return 2;
				case Nevron.UI.BorderStyle3D.Shadow:
					return 4;
				default:
					return 0;
			};
		}

		/// <summary>
		/// Recalculates the border width and notifies the parent to refresh its border.
		/// </summary>
		public void Update()
		{
			// Resolves Default the same way as BorderWidth so the cached width matches the painted
			// style.
			Nevron.UI.BorderStyle3D style = StyleValue;
			if(style == Nevron.UI.BorderStyle3D.Default)
				style = (m_Parent == null) ? Nevron.UI.BorderStyle3D.Flat : m_Parent.DefaultBorderStyle;
			UpdateBorderWidth(style);
			
			//
			// Notify the parent to Refresh
			//
			if(m_Parent != null)
				m_Parent.UpdateBorder();
		}

		/// <summary>
		/// Paints the nonclient area of the control.
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void 
		PaintWindowBorder(Control parent, NPalette palette, Message m)
		{
			// Without a provider there is no default style or hot state to draw with.
			if (m_Parent == null)
				return;

			//
			// Get the device context of the control
			//
			IntPtr parentHandle = parent.Handle;
			// The window DC covers the whole window including the frame, so drawing at 0,0 reaches
			// the border area.
			IntPtr controlDC = NUser32.GetWindowDC(parentHandle);
			if(controlDC == IntPtr.Zero)
				return;
			
			Graphics controlGraphics = Graphics.FromHdc(controlDC);
			
			Rectangle    controlRect = NControlHelper.GetWindowRect(parent);
			
			Rectangle drawRect = new Rectangle(0,0,
				controlRect.Width - 1,
				controlRect.Height - 1);

			//
			// Draw the border area
			//
			DrawBorder(controlGraphics, parent, palette);
			
			//
			// Release the reference to the graphics of ther control and release the device
			// context
			//
			controlGraphics.Dispose();
			NUser32.ReleaseDC(parentHandle, controlDC);
			
			//
			// Do not let the control paint itself
			//
			m.Result = (System.IntPtr)1;
		}

		/// <summary>
		/// Window rectangle minus one pixel, because DrawRectangle draws its right and bottom edges
		/// at x + width.
		/// </summary>
		internal void DrawBorder(Graphics g, Control parent, NPalette palette)
		{
			Rectangle controlRect = NControlHelper.GetWindowRect(parent);
			Rectangle drawRect = new Rectangle(0, 0, controlRect.Width - 1, controlRect.Height - 1);
			DrawBorderRect(g, parent, palette, drawRect);
		}
		
		internal void DrawBorderRect(Graphics g, Control parent, NPalette palette, Rectangle r)
		{
			Nevron.UI.BorderStyle3D style = StyleValue;
			if(style == Nevron.UI.BorderStyle3D.Default)
				style = m_Parent.DefaultBorderStyle;
			UpdateBorderWidth(style);
			int thickness = GetBorderThickness(style);
			if(thickness == 0)
				return;
			// Any pixels of BorderWidth beyond the painted thickness are covered first with the
			// back color.
			int w = CachedBorderWidth - thickness;
			
			Rectangle small_rect = r;
			if(w > 0)
			{
				// Example: Raised gives width 3 and thickness 2, so w becomes 2 and a back-color
				// rectangle is drawn 2 pixels inside r.
				w = CachedBorderWidth - 1;
				small_rect.Inflate(-w,-w);
				
				Pen pen = new Pen(parent.BackColor);
				g.DrawRectangle(pen, small_rect);
				// Restores the rectangle to r, so the 3D border itself is drawn on the outer edge.
				small_rect.Inflate(w,w);
				
				pen.Dispose();
			}
			
			Color base_color = BaseColor;
			// The second color falls back to the palette's control border color rather than to the
			// provider's default.
			Color button_im_color = (BaseColorValue == Color.Empty) ? palette.m_ColorTable.m_ControlBorder.Color : BaseColorValue;
			// Interactive borders also receive the provider's hot state so they can change while
			// the mouse hovers.
			if(IsInteractive)
				NUIRenderer.DrawInteractiveBorder(g, style, small_rect, 
					parent.BackColor,
					base_color, 
					button_im_color, 
					m_Parent.IsBorderHot);
			else
				NUIRenderer.DrawBorder3D(g, small_rect, 
					style, 
					BaseColor, 
					button_im_color);
		}
		#endregion

		#region Properties

		/// <summary>
		/// Changing the style changes the width, so the setter runs the full Update.
		/// </summary>
		[Category("Nevron.ControlBorder")]
		[Description("Gets or sets the border style to be applied on the control.")]
		[DefaultValue(Nevron.UI.BorderStyle3D.Default)]
		public Nevron.UI.BorderStyle3D Style
		{
			get
			{
				return StyleValue;
			}
			set
			{
				if(value == StyleValue)
					return;
				StyleValue = value;
				Update();
			}
		}

		
		/// <summary>
		/// The flag does not affect width, so only a provider refresh is requested.
		/// </summary>
		[DefaultValue(false)]
		[Category("Nevron.ControlBorder")]
		[Description("Gets or sets a value indicating whether the border will change when the mouse hovers the control.")]
		public bool InteractiveBorder
		{
			get
			{
				return IsInteractive;
			}
			set
			{
				if(IsInteractive == value)
					return;
				IsInteractive = value;

				if(m_Parent != null)
					m_Parent.UpdateBorder();
			}
		}

		[Category("Nevron.ControlBorder")]
		[Description("Gets or sets the base Color value to use when drawing 3D border.")]
		public Color BaseColor
		{
			get
			{
				if(BaseColorValue != Color.Empty)
					return BaseColorValue;
				
				if(m_Parent != null)
					return m_Parent.DefaultBaseBorderColor;
				
				return SystemColors.Control;
			}
			set
			{
				// Compares with the effective color, so assigning the color already inherited
				// leaves the value empty and still inherited.
				if(value == BaseColor)
					return;
				BaseColorValue = value;
			}
		}

		/// <summary>
		/// WinForms designer serialization hook: the color is written only when it was set
		/// explicitly.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeBaseColor()
		{
			return BaseColorValue != Color.Empty;
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INControlBorderProvider Parent
		{
			get
			{
				return m_Parent;
			}
			set
			{
				// Only asks the new provider to refresh; the cached width is recomputed at the
				// next Update or draw.
				m_Parent = value;
				
				if(m_Parent != null)
					m_Parent.UpdateBorder();
			}
		}

		[Browsable(false)]
		public int BorderWidth
		{
			get
			{
				// Same style resolution as Update, so BorderWidth and the cached value agree.
				Nevron.UI.BorderStyle3D style = StyleValue;
				if(style == Nevron.UI.BorderStyle3D.Default)
					style = (m_Parent == null) ? Nevron.UI.BorderStyle3D.Flat : m_Parent.DefaultBorderStyle;

				switch(style)
				{
					case Nevron.UI.BorderStyle3D.Flat:
					case Nevron.UI.BorderStyle3D.RaisedInner:
					case Nevron.UI.BorderStyle3D.RaisedOuter:
					case Nevron.UI.BorderStyle3D.SunkenInner:
					case Nevron.UI.BorderStyle3D.SunkenOuter:
						return 2;
					case Nevron.UI.BorderStyle3D.Raised:
					case Nevron.UI.BorderStyle3D.Sunken:
					case Nevron.UI.BorderStyle3D.Etched:
					case Nevron.UI.BorderStyle3D.Bump:
						return 3;
					case Nevron.UI.BorderStyle3D.Shadow:
						return 5;
					default:
						return 0;
				}
			}
		}
		#endregion
	}
}
