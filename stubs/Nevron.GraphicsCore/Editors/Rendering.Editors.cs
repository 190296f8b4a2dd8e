// Stand-in for the outside Nevron.GraphicsCore GDI+ render context that the editors' style previews (004)
// draw through: a device with GDI+ transforms and a length converter that knows the control size, a
// shadow device that paints a shape's shadow at the shadow offset, and the background renderer.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Nevron.GraphicsCore
{
	public partial class LengthConverter
	{
		/// <summary>The size a length in percent of the parent is taken of.</summary>
		public NSizeF ControlSize;

		public void SetControlSize(NSizeF size)
		{
			ControlSize = size;
		}
	}

	public partial class NLengthConverter : LengthConverter
	{
		/// <summary>The margins as a rectangle: X, Y, Width and Height hold the left, top, right and bottom margin in pixels.</summary>
		public NRectangleF ConvertNMarginsToNRectangle2DF(NMarginsL margins)
		{
			return new NRectangleF(ConvertNLengthToLength(margins.Left), ConvertNLengthToLength(margins.Top), ConvertNLengthToLength(margins.Right), ConvertNLengthToLength(margins.Bottom));
		}
	}

	public interface IN2DShadowDevice
	{
		/// <summary>Makes the device paint the shadow that shadowStyle casts from a shape filled with fillStyle.</summary>
		void ActivateFillShadowStyle(NShadowStyle shadowStyle, NFillStyle fillStyle);
	}

	public partial class NRenderSurface
	{
		public NGdiPlusDevice Device
		{
			get { return m_GdiPlusDevice; }
		}

		readonly NGdiPlusDevice m_GdiPlusDevice = new NGdiPlusDevice();
	}

	public partial class NAbstractGdiRenderSurface : NRenderSurface
	{
	}

	public partial class NGdiPlusDevice : GraphicsDevice
	{
		public new NLengthConverter LengthConverter
		{
			get { return m_NLengthConverter; }
		}

		public void ResetTransform()
		{
			Graphics.ResetTransform();
		}

		public void TranslateTransform(float dx, float dy, MatrixOrder order)
		{
			Graphics.TranslateTransform(dx, dy, order);
		}

		public void ScaleTransform(float sx, float sy, MatrixOrder order)
		{
			Graphics.ScaleTransform(sx, sy, order);
		}

		public override void ActivateStyles(NFillStyle fillStyle, NStrokeStyle strokeStyle, NImageFiltersStyle imageFiltersStyle)
		{
			// a shadow painted just before moved the drawing by the shadow offset: take it back
			if (m_TransformBeforeShadow != null)
			{
				Graphics.Transform = m_TransformBeforeShadow;
				m_TransformBeforeShadow = null;
			}
			base.ActivateStyles(fillStyle, strokeStyle, imageFiltersStyle);
		}

		/// <summary>Releases the GDI+ objects cached for a paint; the stand-in caches none.</summary>
		public void DisposeUnusedObjects()
		{
		}

		internal Matrix m_TransformBeforeShadow;
		readonly NLengthConverter m_NLengthConverter = new NLengthConverter();
	}

	/// <summary>Paints shapes in the shadow colour, moved by the shadow offset, on the main device's Graphics.</summary>
	public partial class NGdiPlusShadowDevice : NGdiPlusDevice, IN2DShadowDevice
	{
		public NGdiPlusShadowDevice(NGdiPlusDevice mainDevice)
		{
			m_MainDevice = mainDevice;
		}

		public void ActivateFillShadowStyle(NShadowStyle shadowStyle, NFillStyle fillStyle)
		{
			Attach(m_MainDevice.Graphics);
			StrokeStyle = null;
			if (shadowStyle == null || shadowStyle.Type == ShadowType.None || fillStyle == null)
			{
				FillStyle = null;
				return;
			}
			FillStyle = new NColorFillStyle(shadowStyle.Color);
			if (m_MainDevice.m_TransformBeforeShadow == null)
				m_MainDevice.m_TransformBeforeShadow = Graphics.Transform;
			Graphics.TranslateTransform(m_MainDevice.LengthConverter.ConvertNLengthToLength(shadowStyle.Offset.X), m_MainDevice.LengthConverter.ConvertNLengthToLength(shadowStyle.Offset.Y), MatrixOrder.Prepend);
		}

		readonly NGdiPlusDevice m_MainDevice;
	}

	/// <summary>Paints a background style: its fill under the content and its frame over it.</summary>
	public partial class NBackgroundStyleRenderer
	{
		public NBackgroundStyleRenderer(GraphicsDevice device)
		{
			m_Device = device;
		}

		public void PaintBackground(NBackgroundStyle style, NRectangleF bounds)
		{
			if (style == null || style.FillStyle == null || m_Device.Graphics == null)
				return;
			using (Brush brush = style.FillStyle.CreateBrush(bounds.ToRectangleF()))
				m_Device.Graphics.FillRectangle(brush, bounds.ToRectangleF());
		}

		public void PaintForeground(NBackgroundStyle style, NRectangleF bounds)
		{
			if (style == null || style.FrameStyle == null || m_Device.Graphics == null)
				return;
			style.FrameStyle.Paint(m_Device.Graphics, Rectangle.Round(bounds.ToRectangleF()));
		}

		readonly GraphicsDevice m_Device;
	}

	/// <summary>Paints a frame style (standard or image frame) into a rectangle of the device.</summary>
	public partial class NFrameRenderer
	{
		public NFrameRenderer(GraphicsDevice device)
		{
			m_Device = device;
		}

		public void Paint(NFrameStyle frameStyle, NRectangleF bounds)
		{
			if (frameStyle == null || m_Device.Graphics == null)
				return;
			frameStyle.Paint(m_Device.Graphics, Rectangle.Round(bounds.ToRectangleF()));
		}

		readonly GraphicsDevice m_Device;
	}

	public partial class GraphicsContext
	{
		protected GraphicsContext(GraphicsDevice device)
		{
			m_Device = device;
			m_TextRenderer = new NTextPainter(device);
		}
	}

	/// <summary>A graphics context over a GDI+ device, with the renderers of the styles.</summary>
	public partial class NGraphicsContext : GraphicsContext
	{
		public NGraphicsContext(NGdiPlusDevice device) : base(device)
		{
			m_BackgroundStyleRenderer = new NBackgroundStyleRenderer(device);
			m_FrameRenderer = new NFrameRenderer(device);
			m_BackplaneStyleRenderer = new NBackplaneStyleRenderer(device);
		}

		public NBackplaneStyleRenderer BackplaneStyleRenderer
		{
			get { return m_BackplaneStyleRenderer; }
		}

		public new NGdiPlusDevice Device
		{
			get { return (NGdiPlusDevice)base.Device; }
		}

		public NBackgroundStyleRenderer BackgroundStyleRenderer
		{
			get { return m_BackgroundStyleRenderer; }
		}

		public NFrameRenderer StandardFrameRenderer
		{
			get { return m_FrameRenderer; }
		}

		public NFrameRenderer PathFrameRenderer
		{
			get { return m_FrameRenderer; }
		}

		readonly NBackgroundStyleRenderer m_BackgroundStyleRenderer;
		readonly NFrameRenderer m_FrameRenderer;
		readonly NBackplaneStyleRenderer m_BackplaneStyleRenderer;
	}

	/// <summary>A render context that is attached to a Graphics for each paint.</summary>
	public partial class NGdiPlusRenderContext : NGraphicsContext, IDisposable
	{
		public NGdiPlusRenderContext(NGdiPlusDevice device) : base(device)
		{
			m_ShadowDevice = new NGdiPlusShadowDevice(device);
		}

		public IN2DShadowDevice ShadowDevice
		{
			get { return m_ShadowDevice; }
		}

		public void Attach(Graphics graphics)
		{
			Device.Attach(graphics);
			m_ShadowDevice.Attach(graphics);
		}

		public void Dispose()
		{
			Device.Detach();
			m_ShadowDevice.Detach();
		}

		readonly NGdiPlusShadowDevice m_ShadowDevice;
	}
}
