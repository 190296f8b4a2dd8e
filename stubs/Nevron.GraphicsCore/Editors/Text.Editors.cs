// Stand-in for the outside Nevron.GraphicsCore text style members the editors (004) edit: the string
// format (alignment, direction), the text format, a backplane behind the text, and the text style as a
// container of its sub-styles (so a style editor can show one tab per sub-style).
using System;
using System.Drawing;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.GraphicsCore
{
	public enum TextFormat
	{
		Normal,
		XML
	}

	public enum StringFormatType
	{
		GenericDefault,
		GenericTypographic
	}

	public enum TextDirection
	{
		Horizontal,
		Vertical
	}

	public partial class NStringFormatStyle
	{
		public HorzAlign HorzAlign { get; set; }
		public VertAlign VertAlign { get; set; }
		public StringFormatType StringFormatType { get; set; }
		public TextDirection TextDirection { get; set; }

		/// <summary>A GDI+ string format with this style's alignment and direction.</summary>
		public StringFormat CreateStringFormat()
		{
			StringFormat format = StringFormatType == StringFormatType.GenericTypographic ? new StringFormat(StringFormat.GenericTypographic) : new StringFormat(StringFormat.GenericDefault);
			format.Alignment = (StringAlignment)(int)HorzAlign;
			format.LineAlignment = (StringAlignment)(int)VertAlign;
			if (TextDirection == TextDirection.Vertical)
				format.FormatFlags |= StringFormatFlags.DirectionVertical;
			return format;
		}
	}

	public partial class NTextStyle : INAttributeContainer
	{
		public NStringFormatStyle StringFormatStyle { get; set; } = new NStringFormatStyle();
		public NBackplaneStyle BackplaneStyle { get; set; } = new NBackplaneStyle() { Visible = false };
		public TextFormat TextFormat { get; set; }
		/// <summary>The angle the text is turned by, in degrees.</summary>
		public float Orientation { get; set; }
		public bool ReplaceTabsWithSpaces { get; set; }
		public int TabSizeInSpaces { get; set; } = 4;

		/// <summary>The sub-styles, attached to this style so that each knows its name.</summary>
		public NAttributeList Attributes
		{
			get
			{
				System.Collections.ArrayList subStyles = new System.Collections.ArrayList();
				foreach (NAttribute attribute in new NAttribute[] { FontStyle, StringFormatStyle, FillStyle, ShadowStyle, BackplaneStyle })
				{
					if (attribute == null)
						continue;
					if (attribute.AttributeContainer != this)
						attribute.UpdateReferences(this);
					subStyles.Add(attribute);
				}
				return new NAttributeList(subStyles);
			}
		}

		public string GetAttributeName(INAttribute attribute)
		{
			if (attribute == FontStyle) return "FontStyle";
			if (attribute == StringFormatStyle) return "StringFormatStyle";
			if (attribute == FillStyle) return "FillStyle";
			if (attribute == ShadowStyle) return "ShadowStyle";
			if (attribute == BackplaneStyle) return "BackplaneStyle";
			return null;
		}

		public INAttribute GetAttributeByName(string name)
		{
			return NAttributeContainer.FindAttributeByName(name, Attributes);
		}

		public void SetAttributeByName(string name, INAttribute attribute)
		{
			NAttributeContainer.SetAttributeByName(this, name, attribute);
		}

		/// <summary>The rectangle the text (with its backplane) may take within bounds.</summary>
		public NRectangleF GetPaintableRect(NRectangleF bounds, NLengthConverter converter)
		{
			if (BackplaneStyle != null && BackplaneStyle.Visible)
				return BackplaneStyle.GetPaintableRect(bounds, converter);
			return bounds;
		}
	}

	public partial struct NRectangleF
	{
		public NPointF Center
		{
			get { return new NPointF(X + Width / 2, Y + Height / 2); }
		}
	}

	public partial class NTextPainter
	{
		/// <summary>Paints the text at the point (aligned to it by the style's string format), over its backplane.</summary>
		public void PaintTextWithBackplane(NTextStyle textStyle, string text, NPointF location, bool clip)
		{
			Graphics g = m_Device.Graphics;
			using (Font font = textStyle.FontStyle.CreateFont())
			using (StringFormat format = textStyle.StringFormatStyle.CreateStringFormat())
			{
				SizeF size = g.MeasureString(text, font, PointF.Empty, format);
				float x = location.X + textStyle.Offset.X.ToPixels(0) - size.Width * (int)textStyle.StringFormatStyle.HorzAlign / 2f;
				float y = location.Y + textStyle.Offset.Y.ToPixels(0) - size.Height * (int)textStyle.StringFormatStyle.VertAlign / 2f;
				RectangleF rect = new RectangleF(x, y, size.Width, size.Height);
				if (textStyle.BackplaneStyle != null && textStyle.BackplaneStyle.Visible)
					new NBackplaneStyleRenderer(m_Device).PaintBackplane(textStyle.BackplaneStyle, new NRectangleF(rect), false);
				using (Brush brush = textStyle.FillStyle.CreateBrush(rect))
				using (StringFormat near = new StringFormat(format))
				{
					near.Alignment = StringAlignment.Near;
					near.LineAlignment = StringAlignment.Near;
					g.DrawString(text, font, brush, rect, near);
				}
			}
		}
	}

	/// <summary>Paints a backplane style behind a rectangle.</summary>
	public partial class NBackplaneStyleRenderer
	{
		public NBackplaneStyleRenderer(GraphicsDevice device)
		{
			m_Device = device;
		}

		public void PaintBackplane(NBackplaneStyle style, NRectangleF bounds, bool inflate)
		{
			if (style == null || !style.Visible || m_Device.Graphics == null)
				return;
			RectangleF r = inflate ? style.GetPaintableRect(bounds, new NLengthConverter()).ToRectangleF() : bounds.ToRectangleF();
			using (System.Drawing.Drawing2D.GraphicsPath path = style.CreatePath(r))
			{
				if (style.FillStyle != null)
				{
					using (Brush brush = style.FillStyle.CreateBrush(r))
						m_Device.Graphics.FillPath(brush, path);
				}
				if (style.StrokeStyle != null)
				{
					using (Pen pen = style.StrokeStyle.CreatePen())
						m_Device.Graphics.DrawPath(pen, path);
				}
			}
		}

		readonly GraphicsDevice m_Device;
	}
}
