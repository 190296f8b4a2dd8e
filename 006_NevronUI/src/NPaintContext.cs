using System.Drawing;
using Nevron.GraphicsCore;

namespace Nevron.UI
{
	/// <summary>
	/// Class representing a paint context instance
	/// </summary>
	public class NPaintContext
	{
		#region Fields

		/// <summary>
		/// Destination Graphics observation
		/// </summary>
		public Graphics Graphics;
		/// <summary>
		/// Clip rectangle of the destination graphics
		/// </summary>
		public Rectangle ClipRect;
		/// <summary>
		/// Clip bounds of the destination graphics
		/// </summary>
		public RectangleF ClipBounds; 
		/// <summary>
		/// If RenderContext do not take in mind resizing, element min size, max size or preferred size and do exact rendering.
		/// </summary>
		public Rectangle ResizeClip;		
		/// <summary>
		/// Painting encapsulation object
		/// </summary>
		public NGraphicsDevice Device;

		/// <summary>
		/// Indicates whether to paint background
		/// </summary>
		public bool PaintBackground;
		/// <summary>
		/// Indicates whether to paint content
		/// </summary>
		public bool PaintContent; 
			
		#endregion
	
		///////////////////////////////////////////////////////////////////////
		#region Constructors
		
		/// <summary>
		/// Constructor
		/// </summary>
		public NPaintContext()
		{
			// Every context starts with the shared device from NGdiCache.
			this.Device = NGdiCache.Device;

			this.PaintBackground = true;
			this.PaintContent = true;
			this.ResizeClip = Rectangle.Empty;
		}		    
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="g">Destination Grahpics observation</param>
		public NPaintContext(Graphics g) : this ()
		{
			// Takes the visible clip, rounded to whole pixels, as the paint rectangle.
			this.Initialize(g, Rectangle.Round(g.VisibleClipBounds));
		}

		#endregion

		#region Public methods

		/// <summary>
		/// Resets the context
		/// </summary>
		public virtual void Reset()
		{
			this.Graphics = null;
			this.ClipBounds = Rectangle.Empty;
			this.ClipRect = Rectangle.Empty;
			this.ResizeClip = Rectangle.Empty;
		}
		/// <summary>
		/// Initializes the context with a specified graphics
		/// </summary>
		/// <param name="g">Graphics to be used for initialization</param>
		public virtual void Initialize(Graphics g)
		{
			this.Graphics = g;
			// Clip bounds are read before ResetClip, which then removes the clip from the
			// Graphics; clipping afterwards relies on ClipRect and ClipBounds.
			this.ClipBounds = g.ClipBounds;
			this.ClipRect = Rectangle.Round(g.VisibleClipBounds);

			g.ResetClip();
		}
		/// <summary>
		/// Initializes the context with a specified graphics
		/// </summary>
		/// <param name="g">Graphics to be used for initialization</param>
        public virtual void Initialize(Graphics g, Rectangle clip)
        {
            this.Graphics = g;
            this.ClipBounds = g.ClipBounds;
            this.ClipRect = clip;

            g.ResetClip();
        }

		#endregion
		
		#region Static fields

		/// <summary>
		/// Shared instance with no Graphics until Initialize is called.
		/// </summary>
		public static NPaintContext Default = new NPaintContext();
		
		#endregion

	}
}
