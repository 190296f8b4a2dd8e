using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using Nevron.UI;
using Nevron.UI.WinForm;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Base of the decorators (NDecorator, NShadowDecorator and the controls built on them): an
	/// element host with its own palette that paints a render path (by default the client
	/// rectangle) in DoPaint, inside a padded display rectangle. Subclasses shape the path
	/// (GetRenderRect, GetRenderPath), take their colours in UpdateFromPalette and re-lay out when a
	/// render setting changes (OnLayoutPropertyChanged).
	/// </summary>
	[ToolboxItem(false)]
	public class NDecoratorBase : NUIElementHost, INPaletteProvider, ISupportInitialize
	{
		public NDecoratorBase()
		{
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.ResizeRedraw, true);
			SetStyle(ControlStyles.SupportsTransparentBackColor, true);
		}

		#region Initialization

		protected override void InitializeDefault()
		{
			m_Palette = new NUIPalette();
			m_DisplayRectPadding = new NPadding();
			m_GraphicsOptions = new NGraphicsOptions();
			m_GraphicsOptions.SmoothingMode = SmoothingMode.AntiAlias;

			base.InitializeDefault();
		}

		/// <summary>
		/// The decorator takes its colours from its palette once it is fully made (the subclasses
		/// create their render settings in their own InitializeDefault, after this base one).
		/// </summary>
		protected override void OnCreateControl()
		{
			base.OnCreateControl();
			UpdateFromPalette(m_Palette);
		}

		public virtual void BeginInit()
		{
			m_InitCount++;
		}

		public virtual void EndInit()
		{
			if (m_InitCount > 0)
				m_InitCount--;

			if (m_InitCount == 0)
			{
				PerformLayout();
				Invalidate(true);
			}
		}

		#endregion

		#region Palette

		[Category("Nevron.PaletteProvider")]
		public NPalette Palette
		{
			get { return m_Palette; }
			set
			{
				if (value == null)
					throw new ArgumentException("You may not assign null as Palette.");

				value.m_PaletteInheritance = m_Palette.m_PaletteInheritance;
				m_Palette = value;
				UpdateFromPalette(m_Palette);
			}
		}

		[Category("Nevron.PaletteProvider")]
		[DefaultValue(PaletteInheritance.All)]
		public PaletteInheritance PaletteInheritance
		{
			get { return m_Palette.m_PaletteInheritance; }
			set { m_Palette.m_PaletteInheritance = value; }
		}

		public virtual void ApplyPalette(NPalette palette)
		{
			if (palette != null)
				m_Palette.Copy(palette);

			UpdateFromPalette(m_Palette);
		}

		/// <summary>
		/// Takes the decorator's colours from the palette.
		/// </summary>
		protected virtual void UpdateFromPalette(NPalette palette)
		{
			Invalidate();
		}

		#endregion

		#region Layout

		/// <summary>
		/// Gets the padding between the decorator's bounds and its display rectangle.
		/// </summary>
		[Category("Nevron.Decorator")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NPadding ClientPadding
		{
			get { return m_DisplayRectPadding; }
		}

		protected virtual bool ShouldSerializeClientPadding()
		{
			return m_DisplayRectPadding.IsModified;
		}

		public override Rectangle DisplayRectangle
		{
			get
			{
				Rectangle r = base.DisplayRectangle;
				if (m_DisplayRectPadding == null)
					return r;

				r.X += m_DisplayRectPadding.Left;
				r.Y += m_DisplayRectPadding.Top;
				r.Width -= m_DisplayRectPadding.Left + m_DisplayRectPadding.Right;
				r.Height -= m_DisplayRectPadding.Top + m_DisplayRectPadding.Bottom;
				return r;
			}
		}

		/// <summary>
		/// A render setting (fill, stroke, shadow) changed: lay out and repaint.
		/// </summary>
		protected virtual void OnLayoutPropertyChanged(object sender, NPropertyChangedEventArgs e)
		{
			if (m_InitCount != 0)
				return;

			PerformLayout();
			Invalidate(true);
		}

		#endregion

		#region Rendering

		/// <summary>
		/// The rectangle the render path is built in: the client area.
		/// </summary>
		protected virtual Rectangle GetRenderRect()
		{
			return ClientRectangle;
		}

		/// <summary>
		/// The path the decorator fills and strokes: the render rectangle.
		/// </summary>
		protected virtual GraphicsPath GetRenderPath()
		{
			GraphicsPath path = new GraphicsPath();
			path.AddRectangle(RenderRect);
			return path;
		}

		/// <summary>
		/// The render rectangle of the paint in progress.
		/// </summary>
		protected internal Rectangle RenderRect
		{
			get { return m_RenderRect; }
		}

		/// <summary>
		/// The render path of the paint in progress.
		/// </summary>
		protected internal GraphicsPath RenderPath
		{
			get { return m_RenderPath; }
		}

		protected virtual void BeginPaint(Graphics g)
		{
			m_RenderRect = GetRenderRect();
			m_RenderPath = m_RenderRect.Width > 0 && m_RenderRect.Height > 0 ? GetRenderPath() : null;
		}

		protected virtual void DoPaint(Graphics g)
		{
		}

		protected virtual void EndPaint()
		{
			if (m_RenderPath != null)
			{
				m_RenderPath.Dispose();
				m_RenderPath = null;
			}
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			m_GraphicsOptions.Apply(g);

			BeginPaint(g);
			try
			{
				DoPaint(g);
			}
			finally
			{
				EndPaint();
			}

			base.OnPaint(e);
		}

		#endregion

		#region Disposal

		protected override void PerformDispose(bool disposing)
		{
			if (disposing && m_Palette != null)
				m_Palette.Dispose();

			base.PerformDispose(disposing);
		}

		#endregion

		#region Fields

		internal NPalette m_Palette;
		internal NPadding m_DisplayRectPadding;
		internal NGraphicsOptions m_GraphicsOptions;
		internal Rectangle m_RenderRect;
		internal GraphicsPath m_RenderPath;
		internal int m_InitCount;

		#endregion
	}
}
