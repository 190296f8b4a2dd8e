/*
 * A Windows Forms pane of hexagonal color swatches built on NCommandPane, where each swatch is an
 * NCommand whose m_Color comes from the standard or gray-scale arrays. The constructor calls
 * Create before SetColor because SetColor looks for the matching swatch in m_Commands. Swatches
 * are drawn, hit-tested and outlined using the same hexagon path. SetChecked and SetColor keep
 * m_FocusedCommand, each command's Checked flag and m_Color in step. ChangeStyle decides whether
 * ColorChanged fires inside SetChecked on every selection change, or later on mouse-up, an arrow
 * key or the Color setter.
 */
using System;
using System.Resources;

using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Design;

using System.ComponentModel;
using System.ComponentModel.Design;

using System.Windows.Forms;

using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
#region NColorPane
/// <summary>
/// Represents a NColorPane able to select standard and custom colors similar to the Microsoft Word and Excel color selectors.
/// </summary>
[Designer(typeof(NIControlDesigner))]
[DefaultProperty("Color")]
[ToolboxItem(true)]
[ToolboxBitmap(typeof(NColorPane), "Resources.ToolboxBitmaps.NColorPane.bmp")]
[DefaultEvent("ColorChanged")]
[LicenseProvider(typeof(NLicenseProvider))]
public class NColorPane : NCommandPane
{
#region Constructors

	/// <summary>
	/// Public constructor
	/// </summary>
	public NColorPane()
	{
		//Default the command size
        m_CommandSize = new Size(21, 21);
        //Prevent from focus and selection
        Selectable = false;
        //Default Ringsize
        m_nRingSize = 13;
		//Calculate bounds
        m_bManualLayout = false;
        //Repaint on  resize
        m_bRepaintOnResize = true;
        //Default color change style
        m_ChangeStyle = ColorChangeStyle.OnMouseUp;
        //Create the commands
        Create();
        //Set sizes
        SetSize();
        //Set default color
        SetColor(Color.White);
	}
#endregion

#region Color Property
	/// <summary>
	/// Gets/Sets the Color of the pane
	/// </summary>
	[Category("Nevron.ColorPane"), 
	Description("Gets or sets the Color of the pane.")]
	public Color Color
	{
		// Returns the cached selection, which SetChecked and SetColor keep up to date.
		get
		{
			return m_Color;
		}
		set
		{
			// Assigning a color the helper reports equal to the current one returns early, so no
			// repaint and no event happen.
			if (NColorHelper.AreEqual(m_Color, value, true))
				return;
				
			// If no swatch matches, SetColor clears the selection and resets m_Color to White, but
			// only when a swatch was checked; otherwise m_Color keeps its old value.
			SetColor(value);

			// In Immediate style the event fires inside SetChecked instead, and only when a swatch
			// matched.
			if (m_ChangeStyle == ColorChangeStyle.OnMouseUp)
				OnColorChanged();
		}
	}

	[NObfuscatorVisible(false)]
	private bool ShouldSerializeColor()
	{
		// The color is serialized only when it differs from White, the value the constructor sets.
		return !NColorHelper.AreEqual(m_Color, Color.White, false);
	}
#endregion

	/// <summary>
	/// Gets/Sets the commands of the ColorPane
	/// </summary>
	[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
	EditorBrowsable(EditorBrowsableState.Never)]
	public override NCommandCollection Commands
	{
		get
		{
			// Returns null so the swatch commands, which live in m_Commands, are not exposed; the
			// attributes also hide the property from the designer and editor.
			return null;
		}
	}

	/// <summary>
	/// Gets/Sets when the ColorChanged event is raised
	/// </summary>
	[Category("Nevron.ColorPane"), 
	Description("Gets or sets the Color of the pane."),
	DefaultValue(ColorChangeStyle.OnMouseUp)]
	public ColorChangeStyle ChangeStyle
	{
		get
		{
			return m_ChangeStyle;
		}
		set
		{
			// Only stored; the value is read the next time a selection or mouse-up happens.
			m_ChangeStyle = value;
		}
	}
    /// <summary>
    /// Gets/Sets a value whether the ColorPane can be selected(receive focus)
    /// False by default.
    /// </summary>
    [Category("Nevron.ColorPane"),
    Description("Gets or sets a value whether the ColorPane can be selected(receive focus). False by default."),
    DefaultValue(false)]
    public bool Selectable
    {
        get
        {
            return GetStyle(ControlStyles.Selectable);
        }
        set
        {
            SetStyle(ControlStyles.Selectable, value);
            // TabStop follows the Selectable style, so the pane joins the tab order only when it
            // can take focus; ProcessDialogKey and OnMouseDown both test this value.
            TabStop = value;
        }
    }
	
	#region Protected Overridings
	/// <summary>
	/// Measures a command and modifies the event argument to override the command size
	/// </summary>
	/// <param name="args">NCommandPane.MeasureCommandEventArgs</param>
	protected internal override void MeasureCommand(MeasureCommandEventArgs args)
	{
        // Every swatch gets the same size, 21x21 unless CommandSize has been changed.
        args.m_Size = m_CommandSize;
	}
    /// <summary>
    /// Draws a command represented as a polygon
    /// </summary>
    /// <param name="comm">NCommand to draw</param>
    /// <param name="g">Graphics object to draw the command to</param>
    protected override void DrawCommand(NCommand comm, System.Drawing.Graphics g)
    {
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

        //Calc bounds
        Rectangle rect = comm.m_State.m_Bounds;
        GraphicsPath path = GetHexagonPath(rect);

        // The command property holds the color as an object, so it is cast back to Color.
        Color color = (Color)(comm.m_Properties.m_Color);
        // The renderer's brush is shared, so it is recolored before each fill.
        m_Renderer.m_Brush.Color = color;
        g.FillPath(m_Renderer.m_Brush, path);

        path.Dispose();

        // Unchecked swatches are only filled; the checked one also gets an outline.
        if (!comm.Checked)
            return;

        // The outline is drawn twice with a 2-pixel pen: a white hexagon shifted one pixel right
        // and down, then a black one at the enlarged bounds, which gives a shadowed edge just
        // outside the swatch.
        rect.Inflate(1, 1);
        m_Renderer.m_Pen.Width = 2;
        
        rect.Offset(1, 1);
        path = GetHexagonPath(rect);

        m_Renderer.m_Pen.Color = Color.White;

        g.DrawPath(m_Renderer.m_Pen, path);
        
        rect.Offset(-1, -1);
        path.Dispose();

        path = GetHexagonPath(rect);

        m_Renderer.m_Pen.Color = Color.Black;
        g.DrawPath(m_Renderer.m_Pen, path);

        // The shared pen is set back to width 1 for other drawing code.
        m_Renderer.m_Pen.Width = 1;
        path.Dispose();
        
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.Default;
    }
    /// <summary>
    /// OnPaint to the ColorPane
    /// </summary>
    /// <param name="e">PaintEventArgs</param>
    protected override void OnPaint(PaintEventArgs e)
    {
        Rectangle bounds;
        // Only swatches whose bounds meet the clip rectangle are redrawn.
        Rectangle clip = e.ClipRectangle;

        //Draw all unchecked commands that intersect the paint rectangle
        foreach (NCommand comm in m_Commands)
        {
            // The checked swatch is skipped here and drawn last, so no neighbour paints over its
            // outline.
            if (comm.Checked)
                continue;

            bounds = comm.m_State.m_Bounds;
            // Bounds grow by one pixel so a swatch whose anti-aliased edge touches the clip area
            // is still redrawn.
            bounds.Inflate(1, 1);

            if (bounds.IntersectsWith(clip))
                DrawCommand(comm, e.Graphics);
        }
        //Draw the focused command
        if (m_FocusedCommand != null)
            DrawCommand(m_FocusedCommand, e.Graphics);
    }
    /// <summary>
    /// ProcessDialogKey
    /// </summary>
    /// <param name="keyData">Keys</param>
    /// <returns>bool</returns>
    protected override bool ProcessDialogKey(Keys keyData)
    {
        //Exit of selectable is false
        if (!Selectable)
            return base.ProcessDialogKey(keyData);

        //If we have focused command use it, else use 0
        int index = (m_FocusedCommand == null) ? 0 : m_Commands.IndexOf(m_FocusedCommand);
        
        // Arrow keys move through m_Commands in collection order and wrap around: with 144
        // swatches, Right at index 143 goes to 0 and Left at 0 goes to 143. With nothing checked,
        // the start index is 0, so Right checks index 1.
        switch (keyData)
        {
            //Check next command
            case Keys.Right:
            case Keys.Down:
                index++;
                if (index > m_Commands.Count - 1)
                    index = 0;
                break;
            //Check previous command
            case Keys.Left:
            case Keys.Up:
                index--;
                if (index < 0)
                    index = m_Commands.Count - 1;
                break;
            default:
                // Other keys go to the base class unchanged.
                return base.ProcessDialogKey(keyData);
        }
        
        SetChecked(m_Commands[index]);

        // A key press has no mouse-up, so OnMouseUp style raises the event here.
        if (m_ChangeStyle == ColorChangeStyle.OnMouseUp)
            OnColorChanged();

        // Returning true marks the arrow key as handled.
        return true;
    }
    /// <summary>
    /// Raises the OnMouseDown event of ColorPane and sets checked the item under the cursor
    /// </summary>
    /// <param name="e">MouseEventArgs</param>
    protected override void OnMouseDown(MouseEventArgs e)
    {
        // Focus is taken only when the pane is selectable.
        if (Selectable)
            Focus();

        Point pt = new Point(e.X, e.Y);

        NCommand comm = HitTest(pt);
        if (comm == null)
            return;

        // Pressing on a swatch checks it; in OnMouseUp style the event waits for OnMouseUp.
        SetChecked(comm);
    }

    /// <summary>
    /// OnMouseMove
    /// </summary>
    /// <param name="e">MouseEventArgs</param>
    protected override void OnMouseMove(MouseEventArgs e)
    {
        // With no button held, the move goes to the base class and the selection stays the same.
        if (e.Button == MouseButtons.None)
        {
            base.OnMouseMove(e);
            return;
        }

        Point pt = new Point(e.X, e.Y);

        // While a button is held, dragging checks each swatch under the cursor, so the selection
        // follows the drag.
        NCommand comm = HitTest(pt);
        if (comm == null)
            return;

        SetChecked(comm);
    }

    /// <summary>
    /// OnMouseUp
    /// </summary>
    /// <param name="e">MouseEventArgs</param>
    protected override void OnMouseUp(MouseEventArgs e)
    {
        // In this style the event fires on every mouse-up, even when the press landed outside all
        // swatches.
        if (m_ChangeStyle == ColorChangeStyle.OnMouseUp)
            OnColorChanged();
    }
    /// <summary>
    /// OnMouseLeave
    /// </summary>
    /// <param name="e">EventArgs</param>
    protected override void OnMouseLeave(EventArgs e)
    {
    }
    /// <summary>
    /// Gets the minimum size of the NCommandPane
    /// </summary>
    /// <returns>Size</returns>
    protected internal override Size GetMinSize()
    {
        Size sz = base.GetMinSize();

        if (m_Commands.Count == 0)
            return sz;
        
        // The first command's bounds are used for every swatch, since all share m_CommandSize.
        Rectangle rect = m_Commands[0].m_State.m_Bounds;

        //Get the overlap size to fit the commands better
        float rad = rect.Width / 2;
        // rect.Width / 2 is integer division: for width 21, rad = 10, r = 10/√3 ≈ 5.77 and vdelta
        // = round(23.09) = 23, so the minimum width drops by 23 pixels.
        float r = rad / (float)Math.Sqrt(3);
        int vdelta = (int)Math.Round(4 * r);

        sz.Width -= vdelta;

        return sz;
    }
    /// <summary>
    /// Hit tests a command
    /// </summary>
    /// <param name="pt">Point to hit test with</param>
    /// <returns>NCommand or null</returns>
    protected internal override NCommand HitTest(Point pt)
    {
        // The first swatch whose hexagon contains the point wins; points in a bounding box's
        // corners outside the hexagon miss.
        foreach (NCommand comm in m_Commands)
        {
            Rectangle r = comm.m_State.m_Bounds;

            GraphicsPath path = GetHexagonPath(r);

            if (path.IsVisible(pt))
            {
                // Each path is disposed before the early return, because every call creates a new
                // one.
                path.Dispose();
                return comm;
            }

            path.Dispose();
        }

        // Null means the point is between or outside the swatches.
        return null;
    }
    /// <summary>
    /// Returns true if Command size should be serialized
    /// </summary>
    /// <returns>Boolean</returns>
    [NObfuscatorVisible(false)]
    protected override bool ShouldSerializeCommandSize()
    {
        // Serialized only when the size differs from the 21x21 default set in the constructor.
        return m_CommandSize.Width != 21 || m_CommandSize.Height != 21;
    }
    
    #endregion
	#region Events
    /// <summary>
    /// Event raised when the color changes
    /// </summary>
    public event EventHandler ColorChanged
    {
        add
        {
            // Handlers go into the control's Events list under the static EventColorChanged key.
            Events.AddHandler(EventColorChanged, value);
        }
        remove
        {
            Events.RemoveHandler(EventColorChanged, value);
        }
    }
	#endregion
  
    #region Internal

    internal void Create()
    {
        //If we dont set suspend the layout the commands will be
        //recalculate their position when added to the collection
        Suspend = true;
        //Add standard colors
        int count = m_arrStandardColors.Length;
        // The standard colors come first, then the gray scale, so with both arrays full the
        // indexes are 0–126 and 127–143; arrow keys and SetColor follow this order.
        NCommand comm;
        Color color;
        for(int i = 0; i < count; i++)
        {
            comm = new NCommand();
            color = m_arrStandardColors[i];
            comm.m_Properties.m_Color = color;
            // Only the standard-color commands have m_Selectable set to false.
            comm.m_Properties.m_Selectable = false;
            // The text shows both forms, e.g. Color.FromArgb(255, 0, 0) gives "RGB(255, 0, 0)
            // HTML(#FF0000)".
            comm.m_Properties.m_sText = "RGB(" + color.R + ", " + color.G + ", " + color.B + ") HTML(" + ColorTranslator.ToHtml(color) + ")";
            m_Commands.Add(comm);
        }
        //Add gray scale colors
        count = m_arrGrayScaleColors.Length;
        for(int i = 0; i < count; i++)
        {
            comm = new NCommand();
            color = m_arrGrayScaleColors[i];
            comm.m_Properties.m_Color = color;
            comm.m_Properties.m_sText = "RGB(" + color.R + ", " + color.G + ", " + color.B + ") HTML(" + ColorTranslator.ToHtml(color) + ")";
            m_Commands.Add(comm);
        }
        // Layout is turned back on only after all commands have been added.
        Suspend = false;
    }
    /// <summary>
    /// Returns a GraphicsPath with hex points
    /// </summary>
    /// <param name="r">Rectangle</param>
    /// <returns>GraphicsPath</returns>
    internal GraphicsPath GetHexagonPath(RectangleF r)
	{
		// Callers own the returned path and must dispose it, as DrawCommand and HitTest do.
		GraphicsPath path = new GraphicsPath();
    	//Get the angle
		float cAngle = (float)Math.PI / 6.0f;
		// The six vertices lie on the ellipse inside r, starting at 30° and stepping 60°, so the
		// hexagon has points at top and bottom and vertical sides. For a 21x21 rect at the origin,
		// rho = 10.5 and the 90° vertex is (10.5, 21).
		float mult = 0.0f;
		float rho = r.Width / 2.0f;
		float tau = r.Height / 2.0f;
		float cx = r.Left + rho;
		float cy = r.Top  + tau;
		float angle_inc = 2 * (float)Math.PI/ 6.0f;;

		PointF[] pointArray = new PointF[6];
		for (int i = 0; i < 6 ; ++i)
		{
			mult = cAngle + i * angle_inc;
			// Coordinates are rounded to one decimal place.
			pointArray[i].X = (float)Math.Round(cx + Math.Cos(mult) * rho, 1);
			pointArray[i].Y = (float)Math.Round(cy + Math.Sin(mult) * tau, 1);
		}

		path.AddLines(pointArray);
		// Closing the figure makes FillPath, DrawPath and IsVisible treat the six lines as one
		// closed polygon.
		path.CloseAllFigures();
    
    	return path;
	}
    /// <summary>
    /// Sets a command checked
    /// </summary>
    /// <param name="comm">NCommand to set checked</param>
    internal void SetChecked(NCommand comm)
	{
		// A null or already checked command does nothing: no repaint and no event.
		if (comm == null)
			return;

		if (m_FocusedCommand == comm)
			return;

		Rectangle bounds = Rectangle.Empty;

		//Invalidate the old focused item
		if (m_FocusedCommand != null)
		{
			// The old swatch is unchecked and its bounds kept so it can be repainted without its
			// outline.
			m_FocusedCommand.Checked = false;
			bounds = m_FocusedCommand.m_State.m_Bounds;
			bounds.Inflate(3, 3);
		}

		//Check the new command and sef focused command
		comm.Checked = true;
		m_Color = (Color)comm.m_Properties.m_Color;
		m_FocusedCommand = comm;

		// One invalidation covers both the old and new swatches; the 3-pixel inflation includes
		// the outline, which extends past the bounds.
		bounds = (bounds != Rectangle.Empty) ? Rectangle.Union(bounds, comm.m_State.m_Bounds) : comm.m_State.m_Bounds;
		bounds.Inflate(3, 3);
		Invalidate(bounds);
		// Update paints the invalidated area at once instead of waiting for a later paint message.
		Update();
		// In Immediate style every change of checked swatch raises the event, including each step
		// of a mouse drag.
		if (m_ChangeStyle == ColorChangeStyle.Immediate)
            OnColorChanged();
	}
    /// <summary>
    /// Called when the color changes
    /// </summary>
    internal void OnColorChanged()
    {
        // The delegate is null when no handler is attached.
        EventHandler del = (EventHandler)(Events[EventColorChanged]);

        if (del != null)
            del(this, EventArgs.Empty);
    }
    /// <summary>
    /// Returns a value whether the ColorPane contains the specified color
    /// </summary>
    /// <param name="c">System.Drawing.Color</param>
    /// <returns>Bool</returns>
    public bool ContainsColor(Color c)
    {
        //Check standard color
        int count = m_arrStandardColors.Length;

        // Searches the static arrays, not m_Commands, using the helper's comparison with false as
        // its third argument.
        for (int i = 0; i < count; i++)
            if (NColorHelper.AreEqual(c, m_arrStandardColors[i], false))
                return true;
        
        //Check gray scale
        count = m_arrGrayScaleColors.Length;

        for (int i = 0; i < count; i++)
            if (NColorHelper.AreEqual(c, m_arrGrayScaleColors[i], false))
                return true;

        return false;
    }

    internal void SetColor(Color c)
    {
        NCommand comm;
        int count = m_Commands.Count;
        Color col;
                    
        // Linear search in collection order, so the first match wins: White is in both arrays, and
        // the standard-array swatch is the one checked.
        for (int i = 0; i < count; i++)
        {
            comm = m_Commands[i];
            col = (Color)comm.m_Properties.m_Color;

            if (NColorHelper.AreEqual(c, col, false))
            {
                // SetChecked updates m_Color and, in Immediate style, raises the event.
                SetChecked(comm);
                return;
            }
        }

        //Set commands unchecked
        if (m_FocusedCommand != null)
        {
            // No swatch matches: the selection is cleared and m_Color falls back to White, and the
            // old swatch's area is invalidated to remove its outline.
            m_FocusedCommand.Checked = false;
		    m_Color = Color.White;

            Rectangle bounds = m_FocusedCommand.m_State.m_Bounds;
            m_FocusedCommand = null;
            bounds.Inflate(3, 3);
            Invalidate(bounds);
        }
    }
	#endregion

    #region Public Static const
    /// <summary>
    /// Array of standard color commonly used
    /// </summary>
    public static Color[] m_arrStandardColors = new Color[127]
    {
            Color.FromArgb(  0,  51, 102), Color.FromArgb( 51, 102, 153),
            Color.FromArgb( 51, 102, 204), Color.FromArgb(  0,  51, 153),
            Color.FromArgb(  0,   0, 153), Color.FromArgb(  0,   0, 204),
            Color.FromArgb(  0,   0, 102), Color.FromArgb(  0, 102, 102),
            Color.FromArgb(  0, 102, 153), Color.FromArgb(  0, 153, 204),
            Color.FromArgb(  0, 102, 204), Color.FromArgb(  0,  51, 204),
            Color.FromArgb(  0,   0, 255), Color.FromArgb( 51,  51, 255),
            Color.FromArgb( 51,  51, 153), Color.FromArgb(  0, 128, 128),
            Color.FromArgb(  0, 153, 153), Color.FromArgb( 51, 204, 204),
            Color.FromArgb(  0, 204, 255), Color.FromArgb(  0, 153, 255),
            Color.FromArgb(  0, 102, 255), Color.FromArgb( 51, 102, 255),
            Color.FromArgb( 51,  51, 204), Color.FromArgb(102, 102, 153),
            Color.FromArgb( 51, 153, 102), Color.FromArgb(  0, 204, 153),
            Color.FromArgb(  0, 255, 204), Color.FromArgb(  0, 255, 255),
            Color.FromArgb( 51, 204, 255), Color.FromArgb( 51, 153, 255),
            Color.FromArgb(102, 153, 255), Color.FromArgb(102, 102, 255),
            Color.FromArgb(102,   0, 255), Color.FromArgb(102,   0, 204),
            Color.FromArgb( 51, 153,  51), Color.FromArgb(  0, 204, 102),
            Color.FromArgb(  0, 255, 153), Color.FromArgb(102, 255, 204),
            Color.FromArgb(102, 255, 255), Color.FromArgb(102, 204, 255),
            Color.FromArgb(153, 204, 255), Color.FromArgb(153, 153, 255),
            Color.FromArgb(153, 102, 255), Color.FromArgb(153,  51, 255),
            Color.FromArgb(153,   0, 255), Color.FromArgb(  0, 102,   0),
            Color.FromArgb(  0, 204,   0), Color.FromArgb(  0, 255,   0),
            Color.FromArgb(102, 255, 153), Color.FromArgb(153, 255, 204),
            Color.FromArgb(204, 255, 255), Color.FromArgb(204, 236, 255),
            Color.FromArgb(204, 204, 255), Color.FromArgb(204, 153, 255),
            Color.FromArgb(204, 102, 255), Color.FromArgb(204,   0, 255),
            Color.FromArgb(153,   0, 204), Color.FromArgb(  0,  51,   0),
            Color.FromArgb(  0, 128,   0), Color.FromArgb( 51, 204,  51),
            Color.FromArgb(102, 255, 102), Color.FromArgb(153, 255, 153),
            Color.FromArgb(204, 255, 204), Color.FromArgb(255, 255, 255),
            Color.FromArgb(255, 204, 255), Color.FromArgb(255, 153, 255),
            Color.FromArgb(255, 102, 255), Color.FromArgb(255,   0, 255),
            Color.FromArgb(204,   0, 204), Color.FromArgb(102,   0, 102),
            Color.FromArgb( 51, 102,   0), Color.FromArgb(  0, 153,   0),
            Color.FromArgb(102, 255,  51), Color.FromArgb(153, 255, 102),
            Color.FromArgb(204, 255, 153), Color.FromArgb(255, 255, 204),
            Color.FromArgb(255, 204, 204), Color.FromArgb(255, 153, 204),
            Color.FromArgb(255, 102, 204), Color.FromArgb(255,  51, 204),
            Color.FromArgb(204,   0, 153), Color.FromArgb(128,   0, 128),
            Color.FromArgb( 51,  51,   0), Color.FromArgb(102, 153,   0),
            Color.FromArgb(153, 255,  51), Color.FromArgb(204, 255, 102),
            Color.FromArgb(255, 255, 153), Color.FromArgb(255, 204, 153),
            Color.FromArgb(255, 153, 153), Color.FromArgb(255, 102, 153),
            Color.FromArgb(255,  51, 153), Color.FromArgb(204,  51, 153),
            Color.FromArgb(153,   0, 153), Color.FromArgb(102, 102,  51),
            Color.FromArgb(153, 204,   0), Color.FromArgb(204, 255,  51),
            Color.FromArgb(255, 255, 102), Color.FromArgb(255, 204, 102),
            Color.FromArgb(255, 153, 102), Color.FromArgb(255, 124, 128),
            Color.FromArgb(255,   0, 102), Color.FromArgb(214,   0, 147),
            Color.FromArgb(153,  51, 102), Color.FromArgb(128, 128,   0),
            Color.FromArgb(204, 204,   0), Color.FromArgb(255, 255,   0),
            Color.FromArgb(255, 204,   0), Color.FromArgb(255, 153,  51),
            Color.FromArgb(255, 102,   0), Color.FromArgb(255,  80,  80),
            Color.FromArgb(204,   0, 102), Color.FromArgb(102,   0,  51),
            Color.FromArgb(153, 102,  51), Color.FromArgb(204, 153,   0),
            Color.FromArgb(255, 153,   0), Color.FromArgb(204, 102,   0),
            Color.FromArgb(255,  51,   0), Color.FromArgb(255,   0,   0),
            Color.FromArgb(204,   0,   0), Color.FromArgb(153,   0,  51),
            Color.FromArgb(102,  51,   0), Color.FromArgb(153, 102,   0),
            Color.FromArgb(204,  51,   0), Color.FromArgb(153,  51,   0),
            Color.FromArgb(153,   0,   0), Color.FromArgb(128,   0,   0),
            Color.FromArgb(165,   0,  33),
    };

    /// <summary>
    /// Seventeen grays, added after the standard colors: one run from 248 down to 8, then a second
    /// from 255 down to 0.
    /// </summary>
    public static Color[] m_arrGrayScaleColors = new Color[17]
    {
            Color.FromArgb(248, 248, 248), Color.FromArgb(221, 221, 221),
            Color.FromArgb(178, 178, 178), Color.FromArgb(128, 128, 128),
            Color.FromArgb(95,   95,  95), Color.FromArgb(51,   51,  51),
            Color.FromArgb(28,   28,  28), Color.FromArgb(8,     8,   8),
            Color.FromArgb(255, 255, 255), Color.FromArgb(234, 234, 234),
            Color.FromArgb(192, 192, 192), Color.FromArgb(150, 150, 150),
            Color.FromArgb(119, 119, 119), Color.FromArgb(77,   77,  77),
            Color.FromArgb(41,   41,  41), Color.FromArgb(17,   17,  17),
            Color.FromArgb(0,     0,   0),
    };
    #endregion
    #region Privat Static Fields

    /// <summary>
    /// A private key object under which ColorChanged handlers are stored in the Events list.
    /// </summary>
    private static readonly object EventColorChanged = new object();
    #endregion

    #region Private Fields
    /// <summary>
    /// The currently checked swatch, or null; SetChecked and SetColor change it and the commands'
    /// Checked flags together.
    /// </summary>
    internal NCommand 					    m_FocusedCommand;
    /// <summary>
    /// Cached selected color returned by the Color property.
    /// </summary>
    internal Color							m_Color;
    /// <summary>
    /// Chooses where OnColorChanged is called: inside SetChecked for Immediate, or on mouse-up,
    /// arrow keys and the Color setter for OnMouseUp.
    /// </summary>
    internal ColorChangeStyle				m_ChangeStyle;
    internal int							m_nRingSize;
    internal bool							m_bManualLayout;
    internal bool							m_bRepaintOnResize;
    #endregion
}
#endregion
}
