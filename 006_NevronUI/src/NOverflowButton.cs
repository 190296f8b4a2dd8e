/*
 * An internal drop-down item drawn as a toolstrip overflow button, with a fixed square preferred
 * and minimum size and a fixed shared padding. Item states are translated into overflow state ids
 * for the theme renderer. Arrow, ExtraArrows and their directions compute glyph rectangles from
 * the current bounds and part id. The renderer reads these together with HasExtraArrow, which asks
 * the containing strip whether any items have overflowed. The MinimumSize and Padding setters
 * discard the assigned value.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Xml.Serialization;

using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;
using Nevron.UI.Themes;

namespace Nevron.UI
{
	#region NOverflowButton
    internal class NOverflowButton : NDropDownItem
    {
        // Constructors
        internal NOverflowButton()
        {
        }
        
        // Overrides
        protected override void InitializeDefault()
        {
            base.InitializeDefault();

            // Auto-sizing is cleared before the initial bounds size is assigned.
            m_AutoSizeMask                 = AutoSizeMask.None;
            // Overflow means a horizontal strip (arrow pointing down) and OverflowVert a vertical one
            // (arrow pointing right). Arrow, ArrowDirection and the renderer all key off this id.
            m_PartStateInfo.ClassId    = (int)ClassId.ToolStrip;
            m_PartStateInfo.PartId = (int)ToolStripPartId.Overflow;
            m_PartStateInfo.StateId = (int)ToolStripOverflowStateId.Normal;	   

            // The initial bounds are 14 wide by 13 high, while CalcPreferredSize and MinimumSize
            // both report 14 by 14.
            m_Bounds.Size = new Size(sDefButtonHeight, 13);
        }

        // Overrides
        protected override int StateIdFromItemState(ItemState state)
        {
            // Pressed and DroppedDown share the Dropped state id. Any state not listed yields -1.
            int stateId = -1;
            switch (state)
            {
                case ItemState.Normal:
                    stateId = (int)ToolStripOverflowStateId.Normal;
                    break;
                case ItemState.Hot:
                    stateId = (int)ToolStripOverflowStateId.Hot;
                    break;
                case ItemState.Pressed:
                case ItemState.DroppedDown:
                    stateId = (int)ToolStripOverflowStateId.Dropped;
                    break;
            }
       
            return stateId;
        }
        
        protected override Size CalcPreferredSize()
        {
            return new Size(sDefButtonHeight, sDefButtonHeight);
        }

        // Properties
        // Overrides
        public override Size MinimumSize
        {
            get
            {
                // Fixed at sDefButtonHeight square. The empty setter means assigned values are
                // dropped.
                return new Size(sDefButtonHeight, sDefButtonHeight);
            }
            set
            {
            }
        }
        public override NPadding Padding
        {
            get
            {
                // Every instance returns the same static sDefPadding object, and the empty setter
                // ignores assignments.
                return sDefPadding;
            }
            set
            {
            }
        }

        internal Rectangle Arrow
        {
            get
            {
                Rectangle bounds     = m_Bounds;
                Rectangle arrowRect  = Rectangle.Empty;

                int arrowWidth  = 4;
                int arrowHeight = 2;
                int arrowSpace  = 6;
                // align is 2 for an even width and 3 for an odd width; both cases use the width's
                // parity. Example: bounds (0,0,14,13) with Overflow give left 0+(14-6)/2+2 = 6 and
                // top 13-3-2 = 8, so the rectangle is (6,8,4,2).
                int align       = bounds.Width % 2 + 2;

                switch (m_PartStateInfo.PartId)
                {
                    case (int)ToolStripPartId.Overflow:
                        // For Overflow, the 4×2 arrow sits sDefOverflowMargins above the bottom. For
                        // OverflowVert, the size is swapped to 2×4 and it sits near the right edge.
                        arrowRect = new Rectangle(bounds.Left + (bounds.Width - arrowSpace) / 2 + align, bounds.Bottom - sDefOverflowMargins - arrowHeight, arrowWidth, arrowHeight);
                        break;
                    case (int)ToolStripPartId.OverflowVert:
                        arrowRect = new Rectangle(bounds.Right - sDefOverflowMargins - arrowWidth, bounds.Top + (bounds.Height - arrowSpace) / 2 + align, arrowHeight, arrowWidth);
                        break;
                }

                // Any other part id leaves Rectangle.Empty.
                return arrowRect;
            }
        }
        internal Rectangle[] ExtraArrows
        {
            get
            {
                Rectangle bounds     = m_Bounds;
                Rectangle arrowRect1 = Rectangle.Empty, arrowRect2 = Rectangle.Empty;

                int arrowWidth  = 1;
                int arrowHeight = 2;
                // The extra glyphs are 1x2 (or 2x1 when vertical) and sit 3 pixels apart at the
                // top edge or the left edge. Example: bounds (0,0,14,13) with Overflow give
                // (5,3,1,2) and then (9,3,1,2).
                int arrowSpace  = 7;
                int align       = bounds.Width % 2 + 2;

                switch (m_PartStateInfo.PartId)
                {
                    case (int)ToolStripPartId.Overflow:
                        arrowRect1 = new Rectangle(bounds.Left + (bounds.Width - arrowSpace) / 2 + align, bounds.Top + sDefOverflowMargins, arrowWidth, arrowHeight);
                        arrowRect2 = new Rectangle(arrowRect1.Right + 3, arrowRect1.Top, arrowWidth, arrowHeight);
                        break;
                    case (int)ToolStripPartId.OverflowVert:
                        arrowRect1 = new Rectangle(bounds.Left + sDefOverflowMargins, bounds.Top + (bounds.Height - arrowSpace) / 2 + align, arrowHeight, arrowWidth);
                        arrowRect2 = new Rectangle(arrowRect1.Left, arrowRect1.Bottom + 3, arrowHeight, arrowWidth);
                        break;
                }

                // Two rectangles are always returned. Both are empty when the part id is neither Overflow
                // nor OverflowVert.
                Rectangle[] rectangles = new Rectangle[2];
                rectangles[0] = arrowRect1;
                rectangles[1] = arrowRect2;
                return rectangles;
            }
        }
        internal override Direction ArrowDirection
        {
            get
            {
                Direction	dir	= Direction.Unknown;
                switch (m_PartStateInfo.PartId)
                {
                    case (int)ToolStripPartId.Overflow:
                        dir = Direction.Bottom;
                        break;
                    case (int)ToolStripPartId.OverflowVert:
                        dir = Direction.Right;
                        break;
                }

                return dir;
            }
        }
        internal Direction ExtraArrowDirection
        {
            get
            {
                // Points across the main arrow: Right for a horizontal strip, Bottom for a
                // vertical one, and Unknown for any other part id.
                Direction dir = Direction.Unknown;
                switch (m_PartStateInfo.PartId)
                {
                    case (int)ToolStripPartId.Overflow:
                        dir = Direction.Right;
                        break;
                    case (int)ToolStripPartId.OverflowVert:
                        dir = Direction.Bottom;
                        break;
                }

                return dir;
            }
        }
        internal bool HasExtraArrow
        {
            get
            {
                // Returns false when there is no container or the container is not an INToolStrip.
                // Otherwise the strip's overflow flag decides.
                INToolStrip strip = m_Container as INToolStrip;
                if (strip == null)
                {
                    return false;
                }

                return strip.HasOverflownItems;
            }
        }
        
        // Data Members
        internal static int sDefButtonHeight      = 14;
        /// <summary>
        /// Inset from the bounds edge used to place both the main arrow and the extra arrows.
        /// </summary>
        internal static int sDefOverflowMargins = 3;
        /// <summary>
        /// Single padding instance shared by all overflow buttons through Padding.
        /// </summary>
        internal static NPadding sDefPadding = new NPadding();
    }
	#endregion
}
