using System;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel;

using Nevron.Dom;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Base UI control with support for renderers and palettes.
	/// </summary>
	public abstract class NControlBase : Control, INRendererProvider, INPaletteProvider, INUpdateable
	{
		#region Fields

		[NonSerializedAttribute]
		internal NControlRenderer   m_Renderer;
		
		#endregion

		#region Constructors & Destructor

		/// <summary>
		/// Default constructor.
		/// </summary>
		public NControlBase()
		{
			// Painting is done entirely in user code and off-screen, so the renderer draws without
			// flicker and the background is never erased separately.
			this.SetStyle(ControlStyles.UserPaint, true);
			this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			this.SetStyle(ControlStyles.DoubleBuffer, true);
			this.SetStyle(ControlStyles.ResizeRedraw, true);

			// The control starts at one pixel square, so it never has a zero size before the
			// designer or caller sets one.
			this.Size = new Size(1, 1);

			m_Renderer = null;
		}
		
		/// <summary>
		/// IDispose implmentaiton.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if(disposing && m_Renderer != null)
			{
				m_Renderer.Dispose();
			}
			base.Dispose (disposing);
		}

		#endregion

		#region INControl

		/// <summary>
		/// Paints the control on the given graphics.
		/// </summary>
		public virtual void PaintControl(Graphics g)
		{
		}

		#region INPaletteProvider Members

		/// <summary>
		/// Called when the palette for this control is changed to refresh its look
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void ApplyPalette(NPalette palette)
		{
			if(palette != null)
			{
				this.Palette.Copy(palette);
			}

			// The palette is pushed to the children even when the argument is null, so a null call
			// just re-propagates the current palette.
			NUIManager.UpdateChildControls(this, this.Palette);

			this.Invalidate(true);
		}

		#endregion

		#region INRendererProvider Members

		/// <summary>
		/// This property links the control with the NUIRenderer
		/// </summary>
		public virtual NUIRenderer Renderer 
		{ 
			get { return m_Renderer;}
			// The setter ignores assignments, so the renderer can only be set through the field by
			// code in this assembly.
			set {}
		}

		/// <summary>
		/// Gets or sets the NPalette used to render the control.
		/// </summary>
		[Category("Nevron.PaletteProvider")]
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NRunTimeBrowsable(true),
		Description("Gets or sets the NPalette used to render the control.")
		]
		public NPalette Palette
		{
			get 
			{ 
				// Without a renderer there is no palette, so Palette and PaletteInheritance depend
				// on a renderer being set.
				return this.Renderer == null ? null : this.Renderer.m_Palette; 
			}
			set
			{
				if(value == null)
				{
					throw new ArgumentException("You may not assign null as Palette.");
				}
				NUIRenderer renderer = this.Renderer;
				if(renderer == null)
					return;
				// The new palette keeps the old inheritance setting, so replacing the palette
				// never changes which values flow down from a parent.
				value.m_PaletteInheritance = renderer.m_Palette.m_PaletteInheritance;

				renderer.m_Palette = value;
				this.Invalidate(true);
			}
		}
		
		/// <summary>
		/// Gets or sets a value which Palette value will be applied on a higher level Palette change
		/// </summary>
		[Category("Nevron.PaletteProvider")]
		[Description("Gets or sets a value which Palette value will be applied on a higher level Palette change.")]
		[DefaultValue(PaletteInheritance.All)]
		public PaletteInheritance PaletteInheritance
		{
			// This throws when no renderer is set, because Palette is then null.
			get { return this.Palette.m_PaletteInheritance; }
			set { this.Palette.m_PaletteInheritance = value; }
		}
		[NObfuscatorVisible(false)]
		private bool ShouldSerializePalette()
		{
			if(this.Renderer == null)
			{
				return false;
			}
			return this.Renderer.m_Palette.ShouldSerialize();
		}

        public virtual void UpdateFrom(object from)
        {
            if (!(from is NControlBase))
                throw new ArgumentException("The object to update from should be a NControlBase!");

            // The type check above must run first, because the cast below relies on it.
            NUISystem.CopyCloneableFields(from, this);
            NControlBase control = from as NControlBase;
            NControlHelper.CopyControlValues(control, this);
            // The palette is copied after the control values, so the source palette values win
            // over anything copied before them.
            this.Palette.Copy(control.Palette);
        }

		#endregion // INRendererProvider Members

		#endregion // INControl Members
	}
}
