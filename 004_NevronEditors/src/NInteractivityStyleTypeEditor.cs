/*
 * Property-grid type editor for interactivity styles. It opens the style in an NStyleEditor dialog
 * through the base class. It paints the value as a centred row of 16-pixel icons on a white
 * background, one icon per interactivity attribute. The icons come from an NStudioBase image list
 * that is created in the constructor and released in Dispose. The static Edit overloads open the
 * same dialog without a property grid.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;

using Nevron.GraphicsCore;
using Nevron.Dom;

namespace Nevron.Editors
{
	public class NInteractivityStyleTypeEditor : NAttributeTypeEditor, IDisposable
	{
		#region Constructors

		public NInteractivityStyleTypeEditor() : base(typeof(NInteractivityStyle), typeof(NStyleEditor))
		{
			m_ImageListBuilder = new NStudioBase();
		}
		#endregion

		#region IDisposable Implementation
		// Implements IDisposable
		public void Dispose()
		{
			if(m_ImageListBuilder != null)
			{
				m_ImageListBuilder.Dispose();

				// Clearing the field makes a second Dispose call do nothing.
				m_ImageListBuilder = null;
			}
		}
		#endregion
		
		#region UITypeEditor Overrides
		
		// Get paint value
		public override bool GetPaintValueSupported(ITypeDescriptorContext context)
		{
			return true;
		}
		
		// Paint value 
		public override void PaintValue(PaintValueEventArgs e)
		{
			NInteractivityStyle interactivityStyle = e.Value as NInteractivityStyle;

			if(interactivityStyle == null)
			{
				// Values that are null or are not interactivity styles are painted by the base
				// UITypeEditor.
				base.PaintValue (e);
				return;
			}

			PaintAttributeStripe(interactivityStyle, e.Graphics, m_ImageListBuilder, e.Bounds);
		}
		#endregion

		#region Public Utility Methods
		// Edit interactivity style
		public static bool Edit(NInteractivityStyle interactivityStyle, out NInteractivityStyle interactivityStyleResult)
		{
			object outObj = null;

			bool retVal = NAttributeTypeEditor.Edit(typeof(NStyleEditor), typeof(NInteractivityStyle), false, interactivityStyle, out outObj); 

			interactivityStyleResult = (NInteractivityStyle)outObj;
			
			return retVal;
		}
		// Edit interactivity style
		public static bool Edit(NInteractivityStyle interactivityStyle, bool allowAutomatic, out NInteractivityStyle interactivityStyleResult)
		{
			object outObj = null;

			// The flag is passed as the automatic-style mode: the style is loaded with
			// SetAutomaticAttribute, and a cancelled or failed dialog yields null instead of the
			// input.
			bool retVal = NAttributeTypeEditor.Edit(typeof(NStyleEditor), typeof(NInteractivityStyle), interactivityStyle, allowAutomatic, out outObj); 

			interactivityStyleResult = (NInteractivityStyle)outObj;
			
			return retVal;
		}
		// paint attribute list stripe
		public static void PaintAttributeStripe(NInteractivityStyle interactivityStyle, Graphics g, NStudioBase imageListBuilder, RectangleF bounds)
		{
			NInteractivityAttributeCollection attributes = interactivityStyle.InteractivityAttributes;

			int magin = 2;
			int imageWidth = 16;
			
			// Each icon takes its width plus a 2-pixel gap, so 3 attributes make a 54-wide strip;
			// in a 100-wide cell the first icon starts at Left + 23, and it is centred in the cell
			// height.
			int imageMeasure = attributes.Count * (imageWidth + magin);
			
			RectangleF imageBounds  = new RectangleF(bounds.Left + (bounds.Width - imageMeasure) / 2, 
				bounds.Top + (bounds.Height - imageWidth) / 2, 
				imageWidth, 
				imageWidth);

			Region oldClip = null;

			using(System.Drawing.Brush backgroundBrush = new SolidBrush(Color.White))
			{
				g.FillRectangle(backgroundBrush, bounds.Left, bounds.Top, bounds.Width, bounds.Height);
			}
			

			// The clip is set only when the strip overflows the cell, and the previous clip is
			// restored after drawing so that later painting on the same Graphics keeps it.
			if(imageMeasure > bounds.Width || imageWidth > bounds.Height)
			{
				oldClip = g.Clip;

				g.SetClip(bounds);
			}

			// get the image list from the builder
			ImageList imageList = imageListBuilder.ImageList;
			
			for(int i = 0; i < attributes.Count; i++)
			{
				NInteractivityAttribute attribute = (NInteractivityAttribute)attributes[i];

				int imageIndex = imageListBuilder.GetImageIndexForType(attribute.GetType());

				g.DrawImage(imageList.Images[imageIndex], imageBounds);

				imageBounds.Offset(imageWidth + magin, 0);
			}
			
			if(oldClip != null)
			{
				g.SetClip(oldClip, System.Drawing.Drawing2D.CombineMode.Replace);
			}
		}
		#endregion

		#region Fields
		private NStudioBase m_ImageListBuilder;
		#endregion
	}
}
