using System.Drawing;
using System.Drawing.Drawing2D;

namespace Nevron.UI
{
	// ----------------------------------------------------------------------
	/// <summary>
	/// Represents a standard border around a 3D element.
	/// </summary>
	// ----------------------------------------------------------------------
	public struct NStandardBorder
	{
		#region Public Instance Data

		// the flat border
		#region 	Flat
		// ------------------------------------------------------------------
		/// <summary>
		/// This is a single pixel color for the flat border.
		/// </summary>
		// ------------------------------------------------------------------
		public		Color		Flat; 
		#endregion

		// the outer border 3D component - light
		#region 	Light
		// ------------------------------------------------------------------
		/// <summary>
		/// This is a single pixel color for the outside light border.
		/// </summary>
		// ------------------------------------------------------------------
		public		Color		Light;
		#endregion
		// ------------------------------------------------------------------
		/// <summary>
		/// This is a double pixel border.
		/// </summary>
		// ------------------------------------------------------------------
		public		Color		LightLight;

		// the outer border 3D component - dark
		#region 	Dark
		// ------------------------------------------------------------------
		/// <summary>
		/// This is a single pixel color for the outside dark border.
		/// </summary>
		// ------------------------------------------------------------------
		public		Color		Dark;
		#endregion

		#region 	DarkDark
		// ------------------------------------------------------------------
		/// <summary>
		/// This is a double pixel border.
		/// </summary>
		// ------------------------------------------------------------------
		public	Color		DarkDark;
		#endregion
		#endregion

		#region Constructors
		/// <summary>
		/// The colours are stored as given; nothing checks them or ties them to one another.
		/// </summary>
		public NStandardBorder(Color	flat, 
			Color		light, 
			Color		lightLight, 
			Color		dark,
			Color		darkDark)
		{
			// set colors
			this.Flat = flat;
			this.Light = light;
			this.LightLight = lightLight;
			this.Dark = dark;
			this.DarkDark = darkDark;
		}
		#endregion

		#region Public Methods
		// ------------------------------------------------------------------
		/// <summary>
		/// Draw the flat border.
		/// </summary>
		// ------------------------------------------------------------------
		public void DrawFlatBorder(Graphics g, Rectangle r)
		{
			// A new pen is made on each call and disposed at the end, so no GDI handle is kept
			// between calls.
			Pen pen = new Pen(this.Flat);

			// DrawRectangle draws one pixel past the width and height, so they are reduced to keep
			// the line inside r.
			r.Width -= 1;
			r.Height -= 1;

			g.DrawRectangle(pen, r);

			pen.Dispose();
		}
		#endregion
	}
}
