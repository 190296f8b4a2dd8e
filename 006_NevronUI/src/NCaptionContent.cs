/*
 * A caption's text element that takes its renderer from its container, but only when the container
 * is an NVisualElement. By default it ignores keyboard and mouse input and draws its text on a
 * single line. Text that does not fit is cut off with an end ellipsis, and tabs are expanded. It
 * uses the caption class and part for theme lookups, and its auto-size mask is set to None.
 */
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron.UI
{
	/// <summary>
	/// Class representing the content of a caption element
	/// </summary>
	public class NCaptionContent : NToolItem
	{
		///////////////////////////////////////////////////////////////////////
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NCaptionContent()
		{
		}

		#endregion

		#region Overrides

		protected override INUIRenderer CacheCurrentRenderer()
		{
			NVisualElement visual = 
				m_Container as NVisualElement;

			// The cast yields null when there is no container or the container is not an
			// NVisualElement, so no renderer is cached.
			if(visual == null)
				return null;
                
			return visual.Renderer;
		}
		protected override void InitializeDefault()
		{
			// call base
			base.InitializeDefault();

			// disable user input
			m_State[NElementStateMasks.m_iStateKeyboardInputEnabled] = false;
			m_State[NElementStateMasks.m_iStateMouseInputEnabled] = false;

			NGdiTextFormat format = new NGdiTextFormat((int)StringAlignment.Near);
			format.EndEllipsis = true;
			format.SingleLine = true;
			format.WordBreak = false;
			format.ExpandTabs = true;
			this.GdiTextFormat = format;


			// theme information
			m_PartStateInfo.ClassId = (int)ClassId.Caption;
			m_PartStateInfo.PartId = (int)CaptionPartId.Caption;
			// The state id stays fixed at 0 because the caption does not vary by item state.
			m_PartStateInfo.StateId = 0;

			m_AutoSizeMask = AutoSizeMask.None;
		}

		#endregion
	}
}
