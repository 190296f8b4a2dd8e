/*
 * Tells the Windows Forms designer how an NTrackBar may be moved and resized: Initialize caches
 * the component, and SelectionRules adds movable and visible to the sizing edges allowed by the
 * track bar's orientation and auto-size mask.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Windows.Forms.Design;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	#region NTrackBarDesigner
	internal class NTrackBarDesigner : NControlDesignerBase
	{
		#region Overrides

		public override void Initialize(IComponent component)
		{
			base.Initialize(component);

			// The as cast leaves the field null for any component that is not an NTrackBar, and
			// SelectionRules then returns the base rules.
			_TrackBar = component as NTrackBar;
		}
		public override System.Windows.Forms.Design.SelectionRules SelectionRules
		{
			get
			{
				if (_TrackBar == null)
					return base.SelectionRules;

				System.Windows.Forms.Design.SelectionRules selectionRules = System.Windows.Forms.Design.SelectionRules.Moveable | System.Windows.Forms.Design.SelectionRules.Visible;
				AutoSizeMask autoSizeMask = _TrackBar.Element.AutoSizeMask;

				// The bar can always be resized along its orientation, and across it only when
				// auto-size does not fix that dimension; a horizontal bar with AutoSizeMask.Height
				// set gets only left and right handles.
				switch (_TrackBar.m_TrackBarElement.Orientation)
				{
					case Orientation.Horizontal:

						selectionRules |= System.Windows.Forms.Design.SelectionRules.LeftSizeable | System.Windows.Forms.Design.SelectionRules.RightSizeable;

						if ((autoSizeMask & AutoSizeMask.Height) == 0)
							selectionRules |= System.Windows.Forms.Design.SelectionRules.TopSizeable | System.Windows.Forms.Design.SelectionRules.BottomSizeable;

						break;

					case Orientation.Vertical:

						selectionRules |= System.Windows.Forms.Design.SelectionRules.TopSizeable | System.Windows.Forms.Design.SelectionRules.BottomSizeable;

						if ((autoSizeMask & AutoSizeMask.Width) == 0)
							selectionRules |= System.Windows.Forms.Design.SelectionRules.LeftSizeable | System.Windows.Forms.Design.SelectionRules.RightSizeable;

						break;
				}

				return selectionRules;
			}
		}

		#endregion

		#region Fields

		internal NTrackBar _TrackBar;

		#endregion
	}
	#endregion
}
