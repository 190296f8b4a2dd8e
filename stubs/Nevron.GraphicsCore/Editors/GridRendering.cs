// Stand-in for the outside Nevron.GraphicsCore graphics context that the grid (005) measures and draws
// through: a GDI+ device with fill/stroke styles, saved transforms, a line painter, a length converter,
// a text renderer and the texture-bounds providers; plus the HTML image-map contracts.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Nevron.GraphicsCore
{
	[Flags]
	public enum StyleGroup
	{
		None = 0,
		Fill = 1,
		Stroke = 2,
		Pen = Stroke,
		ImageFilter = 4
	}

	[Flags]
	public enum DeviceSaveFlags
	{
		Transform = 1
	}

	public interface INHtmlMapWriter
	{
	}

	public interface INHtmlMapElement
	{
		void WriteToHtmlMap(INHtmlMapWriter htmlMapWriter);
	}

	public interface INTransoformableDevice
	{
		void PushTransform();
		void PopTransform();
		void SetTransform(Matrix transform);
	}

	/// <summary>Gives the rectangle a texture (gradient, image) is mapped to when a shape is filled.</summary>
	public interface INTextureBoundsProvider
	{
		NRectangleF GetTextureBounds(NRectangleF shapeBounds);
	}

	/// <summary>Maps every texture to the rectangle it is given, whatever the shape's own bounds.</summary>
	public class NVerbatimBoundsProvider : INTextureBoundsProvider
	{
		public NRectangleF Bounds;

		public NRectangleF GetTextureBounds(NRectangleF shapeBounds)
		{
			return Bounds;
		}
	}

	public partial class LengthConverter
	{
		public float ConvertNLengthToLength(NLength length)
		{
			return length.ToPixels(ControlSize.Width);
		}
	}

	public partial class GraphicsDevice : NGraphicsDevice
	{
		public GraphicsDevice()
		{
			m_LinePainter = new LinePainter(this);
		}

		public new LinePainter Painter { get { return m_LinePainter; } }
		public NImageFiltersStyle ImageFiltersStyle { get; set; }
		public INTextureBoundsProvider TextureBoundsProvider { get; set; }

		public Matrix Transform
		{
			get { return Graphics.Transform; }
			set { Graphics.Transform = value; }
		}

		public virtual void ActivateStyles(NFillStyle fillStyle, NStrokeStyle strokeStyle, NImageFiltersStyle imageFiltersStyle)
		{
			FillStyle = fillStyle;
			StrokeStyle = strokeStyle;
			ImageFiltersStyle = imageFiltersStyle;
		}

		public void ClearStyles(StyleGroup group, bool dispose)
		{
			if ((group & StyleGroup.Fill) != 0)
				FillStyle = null;
			if ((group & StyleGroup.Stroke) != 0)
				StrokeStyle = null;
			if ((group & StyleGroup.ImageFilter) != 0)
				ImageFiltersStyle = null;
		}

		/// <summary>Saves the transform and returns the state to restore; Restore drops the later states too.</summary>
		public int Save(DeviceSaveFlags flags)
		{
			m_SavedTransforms.Add(Graphics.Transform);
			return m_SavedTransforms.Count - 1;
		}

		public void Restore(int state)
		{
			Graphics.Transform = m_SavedTransforms[state];
			m_SavedTransforms.RemoveRange(state, m_SavedTransforms.Count - state);
		}

		readonly LinePainter m_LinePainter;
		readonly List<Matrix> m_SavedTransforms = new List<Matrix>();
	}

	public partial class LinePainter : NPainter
	{
		public LinePainter(GraphicsDevice device) : base(device)
		{
			m_GraphicsDevice = device;
		}

		public void PaintLine(float x1, float y1, float x2, float y2)
		{
			PaintLine(new NPointF(x1, y1), new NPointF(x2, y2));
		}

		/// <summary>Fills with the device's fill style (its texture mapped to the texture bounds) and outlines with its stroke.</summary>
		public new void PaintRectangle(NRectangleF rect)
		{
			Graphics g = m_GraphicsDevice.Graphics;
			if (g == null)
				return;
			if (m_GraphicsDevice.FillStyle != null)
			{
				NRectangleF textureBounds = m_GraphicsDevice.TextureBoundsProvider == null ? rect : m_GraphicsDevice.TextureBoundsProvider.GetTextureBounds(rect);
				using (Brush brush = m_GraphicsDevice.FillStyle.CreateBrush(textureBounds.ToRectangleF()))
					g.FillRectangle(brush, rect.ToRectangleF());
			}
			if (m_GraphicsDevice.StrokeStyle != null)
			{
				using (Pen pen = m_GraphicsDevice.StrokeStyle.CreatePen())
					g.DrawRectangle(pen, rect.X, rect.Y, rect.Width, rect.Height);
			}
		}

		readonly GraphicsDevice m_GraphicsDevice;
	}

	/// <summary>Measures and draws a text style's string: its font, fill colour and alignment.</summary>
	public partial class NTextPainter
	{
		public NTextPainter(GraphicsDevice device)
		{
			m_Device = device;
		}

		public NSizeF MeasureTextWithBackplane(NTextStyle textStyle, string text)
		{
			using (Font font = textStyle.FontStyle.CreateFont())
			{
				SizeF size = m_Device.Graphics.MeasureString(text, font, PointF.Empty, StringFormat.GenericTypographic);
				return new NSizeF(size);
			}
		}

		public void PaintTextWithBackplaneAndOrientation(NTextStyle textStyle, string text, NRectangleF bounds, bool clip)
		{
			using (Font font = textStyle.FontStyle.CreateFont())
			using (Brush brush = textStyle.FillStyle.CreateBrush(bounds.ToRectangleF()))
			using (StringFormat format = new StringFormat(StringFormat.GenericTypographic))
			{
				format.Alignment = StringAlignment.Center;
				format.LineAlignment = StringAlignment.Center;
				if (!clip)
					format.FormatFlags |= StringFormatFlags.NoClip;
				m_Device.Graphics.DrawString(text, font, brush, bounds.ToRectangleF(), format);
			}
		}

		readonly GraphicsDevice m_Device;
	}

	/// <summary>What a grid or chart draws through: a device attached to a GDI+ Graphics.</summary>
	public partial class GraphicsContext
	{
		public GraphicsContext(Graphics graphics) : this(new GraphicsDevice())
		{
			m_Device.Attach(graphics);
		}

		public GraphicsDevice Device { get { return m_Device; } }
		public LengthConverter LengthConverter { get { return m_Device.LengthConverter; } }
		public NTextPainter TextRenderer { get { return m_TextRenderer; } }
		public NVerbatimBoundsProvider VerbatimBoundsProvider { get { return m_VerbatimBoundsProvider; } }

		readonly GraphicsDevice m_Device;
		readonly NTextPainter m_TextRenderer;
		readonly NVerbatimBoundsProvider m_VerbatimBoundsProvider = new NVerbatimBoundsProvider();
	}
}
