using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron.UI
{
	/// <summary>
	/// Element representing the gripper of a tool strip
	/// </summary>
    internal class NGripperElement : NToolItem 
	{
		///////////////////////////////////////////////////////////////////////
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		internal NGripperElement()
		{
		}

		#endregion
		
		#region Public

		/// <summary>
		/// The minimum size of the element
		/// </summary>
		public override Size MinimumSize
		{
			// Fixed size; assigned values are ignored.
			get { return new Size(s_Size, s_Size); }
			set {}
		}

		#endregion

		#region Overrides
		/// <summary>
		/// Initializes the element with its default properties
		/// </summary>
		protected override void InitializeDefault()
		{
			// call base
			base.InitializeDefault();

			m_AutoSizeMask = AutoSizeMask.None;
			m_GripperStyle = GripperStyle.DotsSunken;
			// Starts at s_Size wide and 10 tall; auto sizing is off, so the container decides any
			// other size.
			m_Bounds.Size = new Size(s_Size, 10);

			// theme information
			m_PartStateInfo.ClassId = (int)ClassId.ToolStrip;
			m_PartStateInfo.PartId = (int)ToolStripPartId.Gripper;
			m_PartStateInfo.StateId = (int)ToolStripGripperStateId.Normal;
		}
		/// <summary>
		/// Called when the mouse is moved while over this item
		/// </summary>
		protected override void ProcessMouseMove(NMouseEventArgs e)
		{
			// While captured, moves are forwarded as drags to a dockable strip and get no hot
			// tracking.
			if(m_State[NElementStateMasks.m_iStateCapture])
			{
				NDockableToolStripElement dockableElement = 
					m_Container as NDockableToolStripElement;

				if(dockableElement != null)
					dockableElement.OnGripperDragged(e);

				return;
			}

			base.ProcessMouseMove (e);
		}
		/// <summary>
		/// Returns the state id from an item state
		/// </summary>
		/// <param name="state">State of the item</param>
		protected override int StateIdFromItemState(ItemState state)
		{
			// The gripper is drawn the same way in every item state.
			return (int)ToolStripGripperStateId.Normal;
		}

		/// <summary>
		/// Gets the minimum size of the element
		/// </summary>
		protected override Size CalcPreferredSize()
		{
			return new Size(s_Size, s_Size);
		}

		/// <summary>
		/// Sets/Gets the padding of the element
		/// </summary>
		public override NPadding Padding
		{
			get
			{
				// Always the shared padding; assigned values are ignored.
				return s_Padding;
			}
			set
			{
			}
		}

		#endregion
		
		#region Fields

		internal GripperStyle m_GripperStyle;

		internal static int s_Size = 5;
		internal static NPadding s_Padding = new NPadding();

		#endregion
	}
}
