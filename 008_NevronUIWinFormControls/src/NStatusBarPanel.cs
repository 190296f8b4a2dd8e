using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using Nevron.GraphicsCore;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Represents a panel in a NStatusBar.
	/// </summary>
	[ToolboxItem(false)]
	public class NStatusBarPanel : StatusBarPanel, INImageListProvider
	{
		#region Constructors
		/// <summary>
		/// Constructor
		/// </summary>
		public NStatusBarPanel()
		{
			// Init
			m_Control = null;
			// -1 means no image; GetImage returns null for any index outside the image list.
			m_iImageIndex = -1;
			m_Bounds = System.Drawing.Rectangle.Empty;
			m_RectItem = System.Drawing.Rectangle.Empty;
			m_bVisible = true;
			// Empty colors mean the panel uses the parent renderer's palette, as the BackColor and
			// ForeColor getters show.
			m_BackColor = System.Drawing.Color.Empty;
			m_ForeColor = System.Drawing.Color.Empty;
			m_BorderStyle = BorderStyle3D.Flat;
			m_TextSize = Size.Empty;
			m_Padding = new NPadding();
		}
		/// <summary>
		/// Constructor that takes a text to display.
		/// </summary>
		/// <param name="text">Text that is to be displayed.</param>
		public NStatusBarPanel(string text): this()
		{
			// Set text
			this.Text = text;
		}
		/// <summary>
		/// Constructor that takes a text to display and image index to show.
		/// </summary>
		/// <param name="text">Text that is to be displayed.</param>
		/// <param name="imageIndex">Zero based index of the image that is to be displayed.</param>
		public NStatusBarPanel(string text, int imageIndex): this()
		{
			// Set text
			this.Text = text;
			m_iImageIndex = imageIndex;
		}
		#endregion
		
		#region Padding Property
		/// <summary>
		/// Gets or sets the paddig information to applied on hosted control.
		/// </summary>
		[Description("Gets or sets the padding information to be applied on hosted control.")]
		[Category("Nevron.StatusBarPanel")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NPadding Padding
		{
			get
			{
				return m_Padding;
			}
			set
			{
				// Null is rejected so ApplyPadding can always read the padding without checking.
				if (value == null)
				{
					throw new ArgumentNullException("Padding");
				}

				m_Padding = value;
			}
		}
		/// <summary>
		/// Obfuscator visible
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializePadding()
		{
			return NUISystem.ShouldSerializeObject(m_Padding);
		}
		/// <summary>
		/// This method is called after the value of the Padding property is changed.
		/// </summary>
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Advanced)]
		public virtual void OnPaddingChanged()
		{
			UpdateControl();
		}
		#endregion

		#region Internal
		/// <summary>
		/// Gets the parents ImageList.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ImageList ImageList
		{
			get
			{
				// Without a parent status bar there is no image list; the setter ignores the value
				// because the list always comes from the parent.
				if (Parent != null)
					return Parent.m_ImageList;

				return null;
			}
			set
			{
			}
		}
		/// <summary>
		/// Gets the image for the panel or null if there is no image
		/// </summary>
		protected internal virtual Image GetImage()
		{
			// If no parent
			if (Parent == null)
				return null;

			// Return the icon if any
			if (this.Icon != null)
				return this.Icon.ToBitmap();

			// Get the parent's image list
			ImageList imageList = Parent.ImageList;

			// If the image list is null return null
			if (imageList == null)
				return null;

			// Get the image index
			if (m_iImageIndex < 0 || m_iImageIndex > imageList.Images.Count - 1)
				return null;

			// Return the image
			return imageList.Images[m_iImageIndex];
		}
		/// <summary>
		/// Updates the control rect
		/// </summary>		
		protected internal virtual void  UpdateControl()
		{
			// Check
			if (m_Control == null || Parent == null)
				return;

			// Add the control to the parent control
			if (m_Control.Parent != Parent)
				m_Control.Parent = Parent;

			// Set the basic rectangle
			Rectangle r = m_RectItem;
			// Padding shrinks the area given to the hosted control; large padding can make the
			// width or height zero or negative.
			ApplyPadding(ref r);

			// Set the size of the Control
			m_Control.Size = r.Size;

			// Cnretr the control
			Size sizeControl = m_Control.Size;
			// The control's size has just been set to the padded rectangle, so this centering
			// gives an offset of zero unless the control refuses that size.
			m_Control.Location = new Point(r.Left + (r.Width - sizeControl.Width) / 2, 
				r.Top + (r.Height - sizeControl.Height) / 2);

			// Set the mindisplay width of the panel if required
			if (m_Control.Width > this.Width + 2)
			{
				this.MinWidth = m_Control.Width + 2;
			}
		}
		/// <summary>
		/// Calculates the client rectangle
		/// </summary>
		protected internal virtual void SetBounds(Rectangle r)
		{
			// Save the item rect
			m_Bounds = r;

			// Adjust
			if (m_Parent != null && m_Parent.SizingGrip)
				r.Width -= 2;

			// Inflate
			r.Inflate(-1, -1);

			// Control / Text / Image
			if (m_Control != null)
			{
				// A hosted control uses the whole inner rectangle and its border offset is not
				// calculated.
				m_RectItem = r;
				return;
			}

			// Adjust
			m_RectItem = r;
			// For text and images one more pixel is taken from the bottom, and the vertical offset
			// depends on how thick the border style draws.
			m_RectItem.Height -= 1;

			// Difference
			switch (m_BorderStyle)
			{
				case BorderStyle3D.Sunken:
				case BorderStyle3D.Mound:
				case BorderStyle3D.Flat:
				case BorderStyle3D.MoundFlat:
					m_iDifferenceY = 1; break;

				case BorderStyle3D.Raised:
					m_iDifferenceY = 2; break;

				default:
					m_iDifferenceY = 0; break;
			}
		}
		/// <summary>
		/// Measures the item
		/// </summary>
		protected internal virtual void Measure(Graphics g)
		{
			// Get
			NStatusBar statusBar = this.Parent;
			if (statusBar == null)
				return;

			// Measure
			m_TextSize = NUIRenderer.MeasureText(g, this.Text, statusBar.Font, 
				statusBar.m_Renderer.m_StringFormat);
		}
		/// <summary>
		/// Applies the padding to the given rectangle.
		/// </summary>
		protected virtual void ApplyPadding(ref Rectangle r)
		{
			int nLeft = m_Padding.Left;
			r.X += nLeft;
			r.Width -= nLeft + m_Padding.Right;

			int nTop = m_Padding.Top;
			r.Y += nTop;
			r.Height -= nTop + m_Padding.Bottom;
		}
		#endregion

		#region Properties
		/// <summary>
		/// Gets the bounds rectangle for the panel
		/// </summary>
		[Browsable(false)]
		public Rectangle Bounds
		{
			get
			{
				return m_Bounds;
			}
		}
		/// <summary>
		/// Gets or sets a value whether the panel is visible.
		/// </summary>
		[Description("Gets or sets a value whether the panel is visible."), DefaultValue(true)]
		[Category("Nevron.StatusBarPanel")]
		public bool Visible
		{
			get
			{
				return m_bVisible;
			}
			set
			{
				// Check
				if (m_bVisible == value)
					return;

				// Set
				m_bVisible = value;

				// Perform layout
				if (m_Parent != null)
					m_Parent.PerformLayout();
			}
		}
		/// <summary>
		/// Gets or sets the index of the image displayed in the panel.
		/// </summary>
		[Description("Gets or sets the border style for the NStatusBarPanel."), DefaultValue(-1)]
		[Category("Nevron.StatusBarPanel")]
		public int ImageIndex
		{
			get
			{
				return m_iImageIndex;
			}
			set
			{
				// Set
				m_iImageIndex = value;

				// Invalidate
				if (Parent != null)
					Parent.Invalidate(m_Bounds);
			}
		}
		/// <summary>
		/// Gets or sets the text of the panel. You need to update StatusBar items afterwards to update the panel text.
		/// </summary>
		[DefaultValue(""), Category("Nevron.StatusBarPanel")]
		[Description("Gets or sets the text of the panel.")]
		public new string Text
		{
			get
			{
				return base.Text;
			}
			set
			{
				// Any exception thrown while setting the text or updating the parent's panels is
				// swallowed, so a failed update leaves the text as it was set.
				try
				{
					base.Text = value;

					if (Parent != null)
						Parent.UpdatePanels();
				}
				catch
				{}
			}
		}
		/// <summary>
		/// Gets the parent of the NStatusBar.
		/// </summary>
		[Browsable(false)]
		public new NStatusBar Parent
		{
			get
			{
				return base.Parent as NStatusBar;
			}
		}
		/// <summary>
		/// Gets or sets the border style for the NStatusBarPanel.
		/// </summary>
		[Description("Gets or sets the border style for the NStatusBarPanel."), Category("Nevron.StatusBarPanel")]
		[DefaultValue(BorderStyle3D.Flat)]
		public new BorderStyle3D BorderStyle
		{
			get
			{
				return m_BorderStyle;
			}
			set
			{
				// Check
				if (m_BorderStyle == value)
					return;

				// Set
				m_BorderStyle = value;

				// Invalidate
				if (Parent != null)
					Parent.Invalidate(m_Bounds);
			}
		}
		/// <summary>
		/// Gets or sets the control hosted by the NStatusBarPanel.
		/// </summary>
		[Category("Nevron.StatusBarPanel"), DefaultValue(null)]
		[Description("Gets or sets the control hosted by the NStatusBarPanel.")]
		public Control Control
		{
			get
			{
				return m_Control;
			}
			set
			{
				// The status bar's layout is performed again so the new control is placed;
				// UpdateControl reparents it on demand.
				m_Control = value;

				if (Parent != null)
					Parent.PerformLayout();
			}
		}
		/// <summary>
		/// Gets the index of this panel in the Parent's Panels collection
		/// </summary>
		[Browsable(false)]
		public int Index
		{
			get
			{
				return m_iIndex;
			}
		}
		/// <summary>
		/// Gets or sets the Color used to fill the panel's background.
		/// </summary>
		[Description("Gets or sets the Color used to fill the panel's background.")]
		[Category("Nevron.StatusBarPanel")]
		public Color BackColor
		{
			get
			{
				// The palette default is read on each call, so the panel keeps following the
				// parent's colors until a color is set, and ShouldSerializeBackColor is true only
				// for an explicit color.
				if (m_BackColor == Color.Empty && Parent != null)
					return Parent.m_Renderer.m_Palette.m_ColorTable.m_Control.Light;

				return m_BackColor;
			}
			set
			{
				// Check
				if (m_BackColor == value)
					return;

				// Set
				m_BackColor = value;

				// Invalidate
				if (Parent != null)
					Parent.Invalidate(m_Bounds);
			}
		}
		/// <summary>
		/// Obfuscator visible
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeBackColor()
		{
			return m_BackColor != Color.Empty;
		}
		/// <summary>
		/// Gets or sets the Color used to draw panel's text.
		/// </summary>
		[Description("Gets or sets the Color used to draw panel's text."), Category("Nevron.StatusBarPanel")]
		public Color ForeColor
		{
			get
			{
				if (m_ForeColor == Color.Empty && Parent != null)
					return Parent.m_Renderer.m_Palette.m_ColorTable.m_ControlText.Color;

				return m_ForeColor;
			}
			set
			{
				// Check
				if (m_ForeColor == value)
					return;

				// Set
				m_ForeColor = value;

				// Invalidate
				if (Parent != null)
					Parent.Invalidate(m_Bounds);
			}
		}
		/// <summary>
		/// Obfuscator visible
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeForeColor()
		{
			return m_ForeColor != Color.Empty;
		}
		#endregion

		#region Fields
		internal Control m_Control;
		internal Rectangle m_Bounds;
		internal Rectangle m_RectItem;
		internal Size m_TextSize;
		internal bool m_bVisible;
		internal int m_iImageIndex;
		internal Color m_BackColor;
		internal Color m_ForeColor;
		internal BorderStyle3D m_BorderStyle;
		internal NPadding m_Padding;
		[NonSerialized]
		internal int m_iIndex;
		[NonSerialized]
		internal NStatusBar m_Parent;
		[NonSerialized]
		internal int m_iDifferenceY;
		#endregion
	}
}
