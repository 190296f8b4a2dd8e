using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

using Nevron.Dom;


namespace Nevron.UI
{
	/// <summary>
	/// Element displaying the slider of a track bar or a scroll bar
	/// </summary>
	public class NThumbElement : NUIItemBase
	{
		///////////////////////////////////////
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NThumbElement()
		{}

		#endregion

		#region Public

		/// <summary>
		/// Gets the gripper rect of the thumb
		/// </summary>
		public virtual Rectangle GetGripperRect()
		{
			NTrackElement track = m_Parent as NTrackElement;

			if(track == null)
				return Rectangle.Empty;

			Rectangle rect = m_Bounds;
			int size = 0;

			switch(track.m_Orientation)
			{
				case Orientation.Horizontal :
					// A thumb of 12 pixels or less along the track shows no gripper.
					if(rect.Width <= 12)
						return Rectangle.Empty;

					// The gripper is square, at most 8 pixels and 2 pixels smaller than the thumb,
					// centered in it.
					size = Math.Min(rect.Height - 2, 8);
					break;

				case Orientation.Vertical :
					if(rect.Height <= 12)
						return Rectangle.Empty;

					size = Math.Min(rect.Width - 2, 8);
					break;
			}

			return new Rectangle(
				rect.Left + (rect.Width - size) / 2, 
				rect.Top + (rect.Height - size) / 2,	
				size, size);
		}

		#endregion

		#region Overrides

		/// <summary>
		/// Process the MouseMove event
		/// </summary>
		protected override void ProcessMouseMove(NMouseEventArgs e)
		{
			base.ProcessMouseMove (e);

			NTrackElement track = m_Parent as NTrackElement;

			if(track == null)
				return;

			// The thumb is dragged only while captured and with the track's action button.
			if(!IsMouseCaptured || e.NativeArgs.Button != track.ActionButton)
				return;

			track.MoveThumb(e);
		}	
		/// <summary>
		/// Sets the current item state
		/// </summary>
		protected override void SetItemState(ItemState state)
		{
			// check if it is captured
			if(IsMouseCaptured && state == ItemState.Hot)
				state = ItemState.Pressed;
			
			// call base
			base.SetItemState (state);
		}

		#endregion
	}
}
