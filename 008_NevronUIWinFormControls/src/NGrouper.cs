/*
 * A shadow-decorated panel with an optional header band along the top and an optional footer band
 * along the bottom, both held by a GrouperElement. InitializeDefault creates separate fill and
 * stroke settings for each band, routes their changes to one handler and installs the element.
 * InitDefaultColors, which needs those objects to exist, sets their colours from the palette.
 * RenderFilling paints the body and then each visible band with rounded top or bottom corners.
 * DisplayRectangle keeps child controls between the visible header and footer.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Windows.Forms;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	[ToolboxBitmap(typeof(NGrouper), "Resources.ToolboxBitmaps.NGrouper.bmp")]
	[LicenseProvider(typeof(NLicenseProvider))]
	public class NGrouper : NShadowDecorator
	{
		#region Class Methods

		public NGrouper()
		{
			// The whole control is invalidated on each resize, so band shapes and gradients tied
			// to the bounds are redrawn.
			this.SetStyle(ControlStyles.ResizeRedraw, true);
		}

		#endregion

		#region Public Properties

		public override Rectangle ElementBounds
		{
			get
			{
				// The element's area is the render rectangle shrunk by m_DisplayRectPadding on
				// each side. A 200x100 rectangle with padding 5 all round becomes 190x90, offset
				// by (5,5).
				Rectangle rect = this.GetRenderRect();

				int top		= this.m_DisplayRectPadding.Top;
				int left	= this.m_DisplayRectPadding.Left;
				int bottom	= this.m_DisplayRectPadding.Bottom;
				int right	= this.m_DisplayRectPadding.Right;

				rect.X += left;
				rect.Width -= left + right;

				rect.Y += top;
				rect.Height -= top + bottom;

				return rect;
			}
		}

		public override Rectangle DisplayRectangle
		{
			get
			{
				Rectangle rect = base.DisplayRectangle;

				// Before m_Element is set, or after disposal clears it, the base rectangle is
				// returned unchanged.
				if (this.m_Element == null)
					return rect;

				// Hidden bands take no space. With a visible header of 24 and footer of 20, a
				// 200-high rectangle becomes Y + 24 with height 156.
				int headerHeight = this.m_Element.HeaderItem.Visible ? this.m_Element.HeaderItem.Height : 0;
				int footerHeight = this.m_Element.FooterItem.Visible ? this.m_Element.FooterItem.Height : 0;
			
				rect.Height -= headerHeight + footerHeight;
				rect.Y += headerHeight;

				return rect;
			}
		}

		#endregion

		#region Implementation

		protected override void InitializeDefault()
		{
			base.InitializeDefault();

			this.m_HeaderFillInfo	= new NFillInfo();
			this.m_HeaderStrokeInfo	= new NStrokeInfo();

			// All four band setting objects send their changes to the same OnLayoutPropertyChanged
			// handler.
			this.m_HeaderFillInfo.PropertyChanged += new NPropertyChangedEventHandler(this.OnLayoutPropertyChanged);
			this.m_HeaderStrokeInfo.PropertyChanged += new NPropertyChangedEventHandler(this.OnLayoutPropertyChanged);

			this.m_FooterFillInfo	= new NFillInfo();
			this.m_FooterStrokeInfo	= new NStrokeInfo();

			this.m_FooterFillInfo.PropertyChanged += new NPropertyChangedEventHandler(this.OnLayoutPropertyChanged);
			this.m_FooterStrokeInfo.PropertyChanged += new NPropertyChangedEventHandler(this.OnLayoutPropertyChanged);

			// The element is stored both in the typed field used here and in the base Element
			// property.
			this.m_Element  = new GrouperElement();
			this.Element = this.m_Element;
		}

		protected override void RenderFilling(Graphics g)
		{
			// The bands are painted after the body fill, so they sit on top of it.
			base.RenderFilling(g);

			if (this.m_Element.HeaderItem.Visible)
				this.RenderHeader(g);

			if (this.m_Element.FooterItem.Visible)
				this.RenderFooter(g);
		}

		protected override void InitDefaultColors()
		{
			base.InitDefaultColors();

			Color control = this.m_Palette.m_ColorTable.m_Control.Color;
			// The body gradient runs from a 0.1-factor blend of white and the control colour to
			// the control colour itself.
			Color over = NColorHelper.InterpolateColors(Color.White, control, 0.1f);

			this.FillSettings.m_Color = over;
			this.FillSettings.m_Gradient1 = over;
			this.FillSettings.m_Gradient2 = control;

			this.m_HeaderFillInfo.m_Color		= this.m_Palette.m_ColorTable.m_Caption.Color;
			this.m_HeaderFillInfo.m_Gradient1	= this.m_Palette.m_ColorTable.m_Caption.Light;
			this.m_HeaderFillInfo.m_Gradient2	= this.m_Palette.m_ColorTable.m_Caption.Dark;
			this.m_HeaderStrokeInfo.m_Color		= this.m_Palette.m_ColorTable.m_Border.Color;

			this.m_Element.HeaderItem.ForeColor				= this.m_Palette.m_ColorTable.m_CaptionText.Color;
			
			this.m_FooterFillInfo.m_Color		= this.m_Palette.m_ColorTable.m_Control.Color;
			this.m_FooterFillInfo.m_Gradient1	= this.m_Palette.m_ColorTable.m_ControlLight.Color;
			this.m_FooterFillInfo.m_Gradient2	= this.m_Palette.m_ColorTable.m_ControlDark.Color;
			this.m_FooterStrokeInfo.m_Color		= this.m_Palette.m_ColorTable.m_Border.Color;
		}

		protected override void PerformDispose(bool disposing)
		{
			base.PerformDispose(disposing);

			if (this.m_Element != null)
				this.m_Element.Dispose();

			this.m_Element = null;
		}


		/// <summary>
		/// The rounded path, with only the top corners rounded, is built once and reused for both
		/// fill and stroke. CreateRoundedPath may adjust radius through ref, and the adjusted value
		/// is what CreateBrush receives.
		/// </summary>
		protected virtual void RenderHeader(Graphics g)
		{
			GraphicsPath path = null;
			int radius = (int)this.m_HeaderStrokeInfo.m_Rounding;
			Rectangle rect = this.m_Element.HeaderItem.Bounds;

			if (this.m_HeaderFillInfo.m_Enabled)
			{
				// A segmented image is painted one pixel wider and taller than the bounds and
				// builds no path, so the stroke step then creates its own.
				if (this.m_HeaderFillInfo.m_FillStyle == FillStyle.SegmentedImage)
				{
					Rectangle imageRect = rect;
					imageRect.Width += 1;
					imageRect.Height += 1;

					this.m_HeaderFillInfo.m_SegmentedImage.Paint(g, imageRect);
				}
				else
				{
					path = NPathHelper.CreateRoundedPath(rect, ref radius, (RoundingEdges.TopLeft | RoundingEdges.TopRight));

					if (path != null)
					{
						Brush brush = this.m_HeaderFillInfo.CreateBrush(rect, radius, this.m_HeaderStrokeInfo.m_Edges);

						if (brush != null)
						{
							g.FillPath(brush, path);
							brush.Dispose();
						}
					}
				}
			}

			if (this.m_HeaderStrokeInfo.m_Enabled)
			{
				// The path is still null here if the fill is off, the fill used a segmented image,
				// or path creation failed.
				if (path == null)
					path = NPathHelper.CreateRoundedPath(rect, ref radius, (RoundingEdges.TopLeft | RoundingEdges.TopRight));

				if (path != null)
				{
					Pen pen	= this.m_HeaderStrokeInfo.CreatePen(rect);

					if (pen != null)
					{
						g.DrawPath(pen, path);
						pen.Dispose();
					}
				}
			}

			if (path != null)
				path.Dispose();
		}

		/// <summary>
		/// Follows the same steps as RenderHeader, but uses the footer settings and rounds only the
		/// bottom corners.
		/// </summary>
		protected virtual void RenderFooter(Graphics g)
		{
			GraphicsPath path = null;
			int radius = (int)this.m_FooterStrokeInfo.m_Rounding;
			Rectangle rect = this.m_Element.FooterItem.Bounds;

			if (this.m_FooterFillInfo.m_Enabled)
			{
				if (this.m_FooterFillInfo.m_FillStyle == FillStyle.SegmentedImage)
				{
					Rectangle imageRect = rect;
					imageRect.Width += 1;
					imageRect.Height += 1;

					this.m_FooterFillInfo.m_SegmentedImage.Paint(g, imageRect);
				}
				else
				{
					path = NPathHelper.CreateRoundedPath(rect, ref radius, (RoundingEdges.BottomLeft | RoundingEdges.BottomRight));

					if (path != null)
					{
						Brush brush = this.m_FooterFillInfo.CreateBrush(rect, radius, this.m_FooterStrokeInfo.m_Edges);

						if (brush != null)
						{
							g.FillPath(brush, path);
							brush.Dispose();
						}
					}
				}
			}

			if (this.m_FooterStrokeInfo.m_Enabled)
			{
				if (path == null)
					path = NPathHelper.CreateRoundedPath(rect, ref radius, (RoundingEdges.BottomLeft | RoundingEdges.BottomRight));

				if (path != null)
				{
					Pen pen	= this.m_FooterStrokeInfo.CreatePen(rect);

					if (pen != null)
					{
						g.DrawPath(pen, path);
						pen.Dispose();
					}
				}
			}

			if (path != null)
				path.Dispose();
		}

		#endregion

		#region ShadowDecorator Override

		protected override bool ShouldSerializeClientPadding()
		{
			// When m_DisplayRectPadding.All is -1 the padding is not serialized; otherwise the
			// base class decides.
			if (this.m_DisplayRectPadding.All == -1)
				return false;

			return base.ShouldSerializeClientPadding();
		}

		#endregion

		#region Public Properties

		[Description("Gets the object which contains information about the header filling.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NFillInfo HeaderFillInfo
		{
			get
			{
				return this.m_HeaderFillInfo;
			}
		}

		[Description("Gets the object which contains information about the header stroke.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NStrokeInfo HeaderStrokeInfo
		{
			get
			{
				return this.m_HeaderStrokeInfo;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		public NUIItem HeaderItem
		{
			get
			{
				return this.m_Element.HeaderItem;
			}
		}

		[Description("Gets the object which contains information about the footer filling.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NFillInfo FooterFillInfo
		{
			get
			{
				return this.m_FooterFillInfo;
			}
		}

		[Description("Gets the object which contains information about the footer stroke.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NStrokeInfo FooterStrokeInfo
		{
			get
			{
				return this.m_FooterStrokeInfo;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		public NUIItem FooterItem
		{
			get
			{
				return this.m_Element.FooterItem;
			}
		}

		#endregion

		#region Fields

		/// <summary>
		/// The header and footer each have their own fill and stroke objects. They are created in
		/// InitializeDefault and exposed through the public properties.
		/// </summary>
		internal NFillInfo m_HeaderFillInfo;
		internal NStrokeInfo m_HeaderStrokeInfo;
		
		internal NFillInfo m_FooterFillInfo;
		internal NStrokeInfo m_FooterStrokeInfo;

		[NonSerialized]
		internal GrouperElement m_Element;

		[NonSerialized]
		internal bool m_InLayout;

		#endregion

	}
}
