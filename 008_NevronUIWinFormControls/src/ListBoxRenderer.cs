/*
 * Paints and lays out command-context decorations in a list box, draws an expander through the
 * visual-styles ExplorerBar class, and sets design-time behaviour for a line control. In the list
 * renderer, UpdateRects narrows each item's text area and DrawItem later paints into the freed
 * space. The kind of decoration comes from the NCommandContext stored in the item's Tag, and items
 * without one keep the base drawing. The designer reads the line's orientation to decide which
 * edges can be resized, and removes a fixed set of properties from the design surface.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
    #region ListBoxRenderer
    internal class ListBoxRenderer : NListBoxRenderer
    {
        internal ListBoxRenderer(NListBox list)
            : base(list)
        {

        }
        /// <summary>
        /// The base item is drawn first, so the embedded combo box or the arrow and separator are
        /// painted over it.
        /// </summary>
        public override void DrawItem(Graphics g, NListBoxItem item)
        {
            base.DrawItem(g, item);

            NCommandContext context = item.Tag as NCommandContext;
            if (context == null)
                return;

            Rectangle rect = item.Bounds;
            Rectangle arrowRect;

            NListBox list = m_Parent as NListBox;
            // Item height plus 6 only widens the combo header. For example, ItemHeight 16 gives
            // 22.
            int iItemHeight = (list.ItemHeight + 6);

            switch (context.m_Type)
            {
                case ContextType.ComboBox:
                    NComboBox comboBox = ((NComboBoxCommandContext)context).m_comboBox;

                    // update the color palette
                    comboBox.m_List.m_Renderer.m_Palette.Copy(this.m_Palette);
                    comboBox.m_List.m_Renderer.Update();
                    comboBox.m_bDrawInToolstrip = true;
                    // get the size of the header
                    Size hdrSize = NUIRenderer.MeasureText(g, context.m_Properties.m_sText, this.m_Parent.Font, m_StringFormat);
                    // Header width is the text width plus the padded item height plus 8, capped at
                    // rect.Width - 50. Example: text 80, ItemHeight 16 and item width 200 give
                    // min(110, 150) = 110, so the combo starts at rect.Left + 111 and is 88 wide.
                    hdrSize.Width += (iItemHeight + 8);
                    hdrSize.Width = Math.Min(hdrSize.Width, rect.Width - 50);
                    arrowRect = 
                        new Rectangle(rect.Left + hdrSize.Width + 1,
                                                 rect.Top,
                                                 rect.Width - hdrSize.Width - 2,
                                                 rect.Height - 1);
                    // Update combobox state
                    InteractiveState oldState = comboBox.m_State;
                    // The combo box only borrows its state and scheme for this paint; both are
                    // restored at 65 and 66. It shows as hovered only while the item is hovered
                    // and the list holds focus.
                    if (item.Hovered && list.ContainsFocus)
                        comboBox.m_State = InteractiveState.Hovered;
                    else
                        comboBox.m_State = InteractiveState.Default;

                    NPalette pal = comboBox.Palette;
                    ColorScheme oldScheme = pal.m_Scheme;
                    // With the classic theme, the combo box is painted with the Standard scheme,
                    // and the original scheme is put back straight after painting.
                    if (pal.IsWindowsClassicThemeEnabled)
                        pal.m_Scheme = ColorScheme.Standard;
                    comboBox.PaintControl(g, arrowRect, list.Enabled);
                    pal.m_Scheme = oldScheme;
                    comboBox.m_State = oldState;
                    break;
                case ContextType.Simple:
                case ContextType.ListBox:
                    // DrawCustomArrow decides from the arrow style and child contexts; when it
                    // returns false, only the base item is drawn.
                    if (!DrawCustomArrow(context))
                        return;

                    // Draw an arrow.
                    arrowRect = 
                        new Rectangle(
                        rect.Right - 12,
                        rect.Top + (rect.Height - 12) / 2,
                        6,
                        12);
                    this.DrawArrow(g, arrowRect, Direction.Right);
                    // Have to draw line.
                    m_Pen.Color	= (item.Hovered) ? m_Palette.m_ColorTable.m_borderLight.Color : m_Palette.m_ColorTable.m_borderDark.Color;
                    if (!list.Enabled)
                        m_Pen.Color = SystemColors.GrayText;
                    g.DrawLine(m_Pen, arrowRect.Left - 7, rect.Top + 1, arrowRect.Left - 7 , rect.Bottom - 2);
                    break;
                default:
                    return;
            }
        }
        /// <summary>
        /// Runs after the base layout and takes 15 px off the text rectangle so text stops short of
        /// the arrow. Simple contexts without children and combo contexts keep the full width.
        /// </summary>
        protected internal override void UpdateRects(Graphics g, NListBoxItem item)
        {
            base.UpdateRects (g, item);

            NCommandContext context = item.Tag as NCommandContext;
            if (context == null)
                return;

            switch (context.m_Type)
            {
                case ContextType.Simple:
                case ContextType.ListBox:
                    if (context.m_Type == ContextType.Simple && context.m_arrContexts.Count == 0)
                        return;
                    m_TextRect.Width -= 15;
                    break;
                case ContextType.ComboBox:
                   break;
                default:
                    return;
            }
        }
        /// <summary>
        /// Default shows the arrow only when there are child contexts, Always always shows it, and
        /// Never or any unlisted style hides it.
        /// </summary>
        internal bool DrawCustomArrow(NCommandContext context)
        {
            switch (context.m_Properties.m_Arrow)
            {
                case ShowArrowStyle.Default:
                    return context.m_arrContexts.Count > 0;
                case ShowArrowStyle.Always:
                    return true;
                default:
                case ShowArrowStyle.Never:
                    return false;
            }
        }
    }
    #endregion

    #region NThemedExpanderRenderer
    internal class NThemedExpanderRenderer : NExpanderRenderer
    {
        private const int TMT_TEXTCOLOR = 3803;

        internal NThemedExpanderRenderer()
        {

        }
        protected internal override void DrawBackground(Graphics g)
        {
            Rectangle body = m_Expander.ElementBounds;
            Rectangle rectClient = m_Expander.ClientRectangle;
            // The body runs the full header width, from one pixel above the header's bottom down
            // to the client bottom. Example: header bottom 25 and client height 200 give y = 24
            // and height 175.
            body = new Rectangle(0, body.Bottom - 1, body.Width, rectClient.Height - body.Bottom);

            NUxTheme.DrawThemeBackground(WindowClass.ExplorerBar, g, 5, 1, body);
        }
        protected internal override void DrawHeaderBackground(Graphics g)
        {
            Rectangle rect = m_Expander.ElementBounds;

            NUxTheme.DrawThemeBackground(WindowClass.ExplorerBar, g, 8, 1, rect);
        }
        protected override void DrawHeaderText(Graphics g)
        {
            NUIItemRenderCache renderCache = m_Expander.m_HeaderTextItem.GetRenderCache (g);

			Rectangle textRect = renderCache.TextBounds;
			// The base text colour comes from the theme and is lightened while the header item is
			// hot or pressed.
			Color textColor = NUxTheme.GetThemeColor(WindowClass.ExplorerBar, 8, 2, TMT_TEXTCOLOR);
			switch(m_Expander.m_HeaderTextItem.ItemState)
			{
				case UI.ItemState.Hot:
				case UI.ItemState.Pressed:
					textColor = NColorHelper.LightLight(textColor);
					break;
				default:
					break;
			}

			NTextRenderer.DrawText(g, renderCache.Font, textRect, renderCache.Text, 
				textColor, NGdiTextFormat.Default.FormatMask, TextOrientation.Horizontal);
        }
    }
    #endregion
	#region NLineControlDesigner
	internal class NLineControlDesigner : NDesignerBase
	{
		#region Fields
		internal NLineControl				m_Control;
		#endregion

		#region Initialization
		/// <summary>
		/// Initializes the designer.
		/// </summary>
		/// <param name="component">The component to initialize the designer for.</param>
		public override void Initialize(IComponent component)
		{
			base.Initialize (component);
			// This is null when the component is not an NLineControl, and then SelectionRules and
			// Control fall back to the base designer.
			m_Control				= component as NLineControl;
		}
		#endregion

		#region Properties
		/// <summary>
		/// Gets a value indicating what selection rules apply to the control to which the 
		/// designer is attached.
		/// </summary>
		public override System.Windows.Forms.Design.SelectionRules SelectionRules
		{
			get
			{
				if(m_Control == null)
					return base.SelectionRules;

				// The line can always be moved. A horizontal line resizes only left and right, a
				// vertical line only top and bottom, and any other orientation can only be moved.
				System.Windows.Forms.Design.SelectionRules rules	= 
					System.Windows.Forms.Design.SelectionRules.Moveable |
					System.Windows.Forms.Design.SelectionRules.Visible ;
				switch(m_Control.m_Orientation)
				{
					case System.Windows.Forms.Orientation.Horizontal:
						rules	|= 
							System.Windows.Forms.Design.SelectionRules.LeftSizeable |
							System.Windows.Forms.Design.SelectionRules.RightSizeable ;
						break;
					case System.Windows.Forms.Orientation.Vertical:
						rules	|= 
							System.Windows.Forms.Design.SelectionRules.TopSizeable |
							System.Windows.Forms.Design.SelectionRules.BottomSizeable ;
						break;
					default:
						break;
				}

				return rules;
			}
		}
		/// <summary>
		/// Retrieves the control for which this designer object was called.
		/// </summary>
		public override System.Windows.Forms.Control Control
		{
			get
			{
				if(m_Control == null)
					return base.Control;
				return m_Control;
			}
		}
		/// <summary>
		/// Allows the designer to filter the properties of the component being designed.
		/// </summary>
		/// <param name="props">A dictionary of properties that the designer should modify for the component being designed.</param>
		protected override void PreFilterProperties(System.Collections.IDictionary props) 
		{
			// These entries are removed before the base call, so they are not offered for the line
			// control at design time.
			props.Remove("ContextMenu");
			props.Remove("CausesValidation");
			props.Remove("TabStop");
			props.Remove("TabIndex");
			props.Remove("ImeMode");
			props.Remove("Enabled");
			props.Remove("AllowDrop");
			props.Remove("RightToLeft");
			props.Remove("ForeColor");
			props.Remove("BackgroundImage");
			base.PreFilterProperties (props);
		}
		#endregion
	}
	#endregion
}
