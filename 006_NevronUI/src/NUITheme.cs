/*
 * Draws themed UI parts and stores the styles a theme assigns to them. NUIRendererBase copies one
 * element's context, graphics, styles and device into fields for the length of a Render call.
 * NToolStripRendererBase sends each tool strip part id to its own virtual draw method. NTheme
 * keeps a three-level lookup from class id to part id to state id, ending in a style, and also
 * holds per-class color tables, renderers and style helpers. Its constructor runs Populate, which
 * builds parts and states, shapes, renderers and helpers in that order, then fills the color
 * tables, and last asks the tool strip helper for a style for every state.
 */
using System;
using System.Drawing;
using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.Utility;
using System.Collections;

namespace Nevron.UI
{
	#region NUIRendererBase

	/// <summary>
	/// Renderers keep the element being drawn in instance fields, so an instance draws one element
	/// at a time, and overrides read these fields instead of taking parameters.
	/// </summary>
	public abstract class NUIRendererBase : INUIRenderer
	{
		#region Constructors

		public NUIRendererBase()
		{
		}

		#endregion

		#region INUIRenderer Members

		/// <summary>
		/// Drawing is wrapped between Attach and Detach, so the device is bound to the context's
		/// Graphics for this call and released afterwards.
		/// </summary>
		public virtual void Render(NPaintContext context, INVisualElement element)
		{
			Attach(context, element);

			// Bounds count as empty only when both sides are non-positive; a 0 by 20 rectangle
			// still reaches PerformRender.
			if (m_CurrBounds.Width > 0 || m_CurrBounds.Height > 0)
			{
				PerformRender();
			}

			Detach();
		}

		public virtual bool CanRender(INVisualElement element)
		{
			return true;
		}

		#endregion

		#region Attach/Detach

		/// <summary>
		/// Caches everything the draw methods need. The context must supply a device whose type
		/// implements INLengthConverterProvider, because the explicit cast below throws otherwise.
		/// </summary>
		protected virtual void Attach(NPaintContext context, INVisualElement element)
		{
			if (element == null)
			{
				return;
			}

			m_CurrContext = context;
			m_CurrElement = element;
			// The part and state ids read here drive the part switch in tool strip renderers.
			m_CurrInfo = element.PartStateInfo;

			m_CurrBounds = element.GetPaintRect();
			m_CurrShapeBounds = element.GetShapePaintRect();

			m_CurrGraphics = context.Graphics;
			// Two styles are kept: CachedStyle goes to m_CurrStyle, which tool strip rendering
			// requires, and Style goes to m_CurrLocalStyle.
			m_CurrStyle = element.CachedStyle;
			m_CurrLocalStyle = element.Style;

			m_Device = context.Device;
			// The device draws onto this Graphics until Detach calls m_Device.Detach.
			m_Device.Attach(m_CurrGraphics);
			
			m_LengthConverter = ((INLengthConverterProvider)m_Device).LengthConverter;
		}

		/// <summary>
		/// Clears the references set by Attach and releases the device; bounds, part info and the
		/// length converter keep their last values.
		/// </summary>
		protected virtual void Detach()
		{
			m_CurrElement = null;
			m_CurrGraphics = null;
			m_CurrStyle = null;
			m_CurrContext = null;
			m_CurrLocalStyle = null;
			// m_Device is null after an earlier Detach, or when Attach returned early and never
			// set it.
			if (m_Device != null)
			{
				m_Device.Detach();
			}
			m_Device = null;
		}

		#endregion

		#region PerformRender and Background

		/// <summary>
		/// Render calls this only for non-empty bounds, with the m_Curr fields set; the base draws
		/// nothing.
		/// </summary>
		protected virtual void PerformRender()
		{
		}

		protected virtual void PerformRenderBackground()
		{
		}

		#endregion

		#region Static Helpers

		/// <summary>
		/// Copies the style's fill and stroke onto the device so later drawing calls use them; a
		/// null argument leaves the device unchanged.
		/// </summary>
		public static void UpdateDevice(
			NGraphicsDevice device,
			NUIStyle style)
		{
			if (device == null || style == null)
			{
				return;
			}

			device.FillStyle	= style.FillStyle;
			device.StrokeStyle	= style.StrokeStyle;
		}

		#endregion

		#region Fields

		protected internal INVisualElement m_CurrElement;
		protected internal NPartStateInfo m_CurrInfo;
		protected internal System.Drawing.Graphics m_CurrGraphics;
		protected internal NUIStyle m_CurrStyle;
		protected internal NUIStyle m_CurrLocalStyle;
		protected internal NGraphicsDevice m_Device;
		protected internal System.Drawing.Rectangle m_CurrBounds;
		protected internal System.Drawing.Rectangle m_CurrShapeBounds;
		protected internal NPaintContext m_CurrContext;
		protected internal LengthConverter m_LengthConverter;
	
		#endregion
	}

	#endregion

    #region NToolStripRendererBase

    /// <summary>
    /// Turns a tool strip part id into a call to one virtual draw method; subclasses override the
    /// per-part methods they support.
    /// </summary>
    public abstract class NToolStripRendererBase : NUIRendererBase
    {
        #region Constructors

        public NToolStripRendererBase()
        {
            // Nothing in this class sets it to true; when it is true, RenderItemText shifts the
            // text one pixel right and down.
            m_IsPressed = false;
        }

        #endregion

        #region Render Command Strip Part

        protected virtual void RenderCommandStrip()
        {
        }

        #endregion

        #region Render Overflow Part

        protected virtual void RenderOverflow()
        {
        }

        #endregion

        #region Render Gripper Part

        protected virtual void RenderGripper(System.Windows.Forms.Orientation orientation)
        {
        }

        #endregion

        #region Render Separator Part

        protected virtual void RenderSeparator()
        {
        }

        #endregion

        #region Render Button Part

        protected virtual void RenderButtonItem()
        {
        }

        #endregion

        #region Render SplitButton Part

        protected virtual void RenderSplitButtonItem()
        {
        }

        #endregion 

        #region Render SplitButtonButton Part

        protected virtual void RenderSplitButtonButtonItem()
        {
        }

        #endregion 

        #region Render SplitButtonDropDown Part

        protected virtual void RenderSplitButtonDropDownItem()
        {
        }

        #endregion

        #region Render SplitButtonContainer Part

        protected virtual void RenderSplitButtonContainer()
        {
        }

        #endregion

        #region Render DropDown Part

        protected virtual void RenderDropDownItem()
        {
        }

        #endregion

        #region Render Dock Part

        protected virtual void RenderDock()
        {
        }

        #endregion

        #region Render Image Part

        protected virtual void RenderItemImage()
        {
        }

        #endregion

        #region Render Text Part

        /// <summary>
        /// Draws the current tool item's cached text in outlineColor, using GDI or GDI+ according
        /// to the item's TextRenderMode.
        /// </summary>
        protected virtual void RenderItemText(Color outlineColor)
        {
            if (m_CurrItem == null)
            {
                // The element was not an NToolItem, so Attach left m_CurrItem null.
                return;
            }

            // get the bounds
            Rectangle bounds = m_CurrItem.m_RenderCache.TextBounds;

            // if no bounds just return
            if (bounds.Width == 0 || bounds.Height == 0)
            {
                // Zero width or height means layout left no room for text.
                return;
            }

            // is the item pressed
            if (m_IsPressed)
            {
                // Example: bounds at (10,4) move to (11,5), so pressed text appears pushed in.
                bounds.Offset(1, 1);
            }

            Font font = m_CurrItem.Font;
            string text = m_CurrItem.m_RenderCache.Text;
            TextOrientation orientation = m_CurrItem.TextOrientation;

            // get the correct render type
            switch (m_CurrItem.TextRenderMode)
            {
                case TextRenderMode.ClipText:
                // ClipText takes the same GDI path as Gdi, with formatting taken only from
                // GdiTextFormat.FormatMask.
                case TextRenderMode.Gdi:
                {
                    int uFormat = m_CurrItem.GdiTextFormat.FormatMask;
                    NTextRenderer.DrawText(m_CurrGraphics, font, bounds, text, outlineColor, uFormat, orientation);
                    return;
                }
    
                case TextRenderMode.GdiPlus:
                {
                    // get the string format
                    StringFormat format = NGdiCache.SharedStringFormat;

                    // get the devices paint string format
                    m_CurrItem.GdiPlusTextFormat.Apply(format);
                    // Apply loads this item's GDI+ settings into the format from NGdiCache before
                    // the draw call reads it.
                    NTextRenderer.DrawTextGdiPlus(m_CurrGraphics, font, bounds, text, outlineColor, orientation, format);
                    return;
                }

                default:
                    // Any other render mode draws no text.
                    return;
            }
        }

        #endregion

        #region Overrides

        /// <summary>
        /// Keeps a typed reference so item drawing can reach NToolItem members; it is null when the
        /// element is some other kind.
        /// </summary>
        protected override void Attach(NPaintContext context, INVisualElement element)
        {
            base.Attach(context, element);

            // cast the element to the NToolItem
            m_CurrItem = m_CurrElement as NToolItem;
        }

        /// <summary>
        /// Loads the style's fill and stroke into the device, then dispatches on the part id.
        /// </summary>
        protected override void PerformRender()
        {
            if (m_CurrStyle == null)
            {
                // Without a cached style there is nothing to paint with, so no part is drawn.
                return;
            }

            // update the device
            UpdateDevice(m_Device, m_CurrStyle);

            // Horizontal and vertical variants share one method, except grippers, which pass their
            // orientation instead. Part ids with no case here draw nothing.
            switch (m_CurrInfo.PartId)
            {
                case (int)ToolStripPartId.Strip:
                case (int)ToolStripPartId.StripVert:
                {
                    RenderCommandStrip();
                    break;
                }

                case (int)ToolStripPartId.Overflow:
                case (int)ToolStripPartId.OverflowVert:
                {
                    RenderOverflow();
                    break;
                }

                case (int)ToolStripPartId.Gripper:
                {
                    RenderGripper(System.Windows.Forms.Orientation.Horizontal);
                    break;
                }

                case (int)ToolStripPartId.GripperVert:
                {
                    RenderGripper(System.Windows.Forms.Orientation.Vertical);
                    break;
                }

                case (int)ToolStripPartId.Separator:
                {
                    RenderSeparator();
                    break;
                }

                case (int)ToolStripPartId.Button:
                {
                    RenderButtonItem();
                    break;
                }

                case (int)ToolStripPartId.SplitButton:
                {
                    RenderSplitButtonItem();
                    break;
                }

                case (int)ToolStripPartId.DropDown:
                // The drop-down half of a split button is drawn like a plain drop-down item.
                case (int)ToolStripPartId.SplitButtonDropDown:
                {
                    RenderDropDownItem();
                    break;
                }

                case (int)ToolStripPartId.Dock:
                {
                    RenderDock();
                    break;
                }
            }
        }

        #endregion

        #region Fields

        /// <summary>
        /// Set by each Attach; null for elements that are not tool items.
        /// </summary>
        [NonSerialized]
        internal NToolItem	m_CurrItem;
        [NonSerialized]
        internal bool		m_IsPressed;

        #endregion
    }

	#endregion

	#region NTheme

	/// <summary>
	/// Base class for any Nevron UI skinning engine. Override the virtual GetStyle method to implement your style manager logic.
	/// </summary>
	public class NTheme : INTheme
	{
		#region Constructors

		/// <summary>
		/// InitializeDefault is virtual and runs here, so an override executes before the derived
		/// constructor body and must not rely on anything that body sets.
		/// </summary>
		public NTheme()
		{
			InitializeDefault();
		}

		#endregion

		#region INTheme Members

		public virtual INUIRenderer GetRenderer(int classId)
		{
			// Returns null when no renderer is registered for the id, because the Hashtable
			// indexer yields null for a missing key.
			return m_ID2Renderer[classId] as INUIRenderer;
		}

		/// <summary>
		/// Adds or replaces, so registering twice for one id keeps the last renderer.
		/// </summary>
		public virtual void SetRenderer(int id, INUIRenderer value)
		{
			if (m_ID2Renderer.ContainsKey(id))
			{
				m_ID2Renderer[id] = value;
			}
			else
			{
				m_ID2Renderer.Add(id, value);
			}
		}

		/// <summary>
		/// Walks from class to part to state; if any lookup along the way yields null, the method
		/// returns null.
		/// </summary>
		public virtual NUIStyle GetStyle(NPartStateInfo info)
		{
			// get the class from the ID
			NThemeClass themeClass = m_ID2ThemeClass[info.ClassId] as NThemeClass;
			if (themeClass == null)
			{
				return null;
			}

			// get the part from the ID
			NThemePart themePart = themeClass.PartDictionary[info.PartId] as NThemePart;
			if (themePart == null)
			{
				return null;
			}

			// get the state from the ID
			NThemeState themeState = themePart.StateDictionary[info.StateId] as NThemeState;
			if (themeState == null)
			{
				return null;
			}

			// return the style
			return themeState.m_Style;
		}

		/// <summary>
		/// Creates whichever of class, part and state are missing, then stores the style, so
		/// setting a style for an unknown id triple succeeds while the theme is modifiable.
		/// Example: a known class with unknown part 7 and state 2 creates part 7 holding only state
		/// 2.
		/// </summary>
		public virtual void SetStyle(NPartStateInfo info, NUIStyle value)
		{
			if (!CanModify)
			{
				// Modification is enabled by InitializeDefault; subclasses can turn it off through
				// CanModify.
				throw new Exception(c_ReadonlyException);
			}

            // Links the style back to this theme; a null value is stored as given and clears the
            // state's style.
            if (value != null)
                value.m_Theme = this;

			NThemeClass themeClass = null;
			NThemePart themePart = null;
			NThemeState themeState = null;

			// get the class from the ID
			if (!m_ID2ThemeClass.ContainsKey(info.ClassId))
			{
				themeClass = new NThemeClass();
				themePart = new NThemePart();
				themeState = new NThemeState();
				
				themeState.m_Style = value;
				themePart.SetState(info.StateId, themeState);
				themeClass.SetPart(info.PartId, themePart);

				m_ID2ThemeClass.Add(info.ClassId, themeClass);
				// The new class holds only this one part and state; no other parts are created.
				return;
			}

			themeClass = m_ID2ThemeClass[info.ClassId] as NThemeClass;

			if (!themeClass.PartDictionary.ContainsKey(info.PartId))
			{
				themePart = new NThemePart();
				themeState = new NThemeState();

				themeState.m_Style = value;
				themePart.SetState(info.StateId, themeState);
				themeClass.SetPart(info.PartId, themePart);

				return;
			}

			themePart = themeClass.PartDictionary[info.PartId] as NThemePart;

			if (!themePart.StateDictionary.ContainsKey(info.StateId))
			{
				themeState = new NThemeState();

				themeState.m_Style = value;
				themePart.SetState(info.StateId, themeState);

				return;
			}

			themeState = themePart.StateDictionary[info.StateId] as NThemeState;

			// For an existing state only its style is replaced; other states are untouched.
			themeState.m_Style = value;
		}

		public virtual void OnUserPreferencesChanged()
		{
		}

		#endregion

		#region IColorTable Members

		/// <summary>
		/// Returns null when the class id is unknown.
		/// </summary>
		public virtual NColorTable GetColorTable(int classId)
		{
			if (!m_ID2ThemeClass.ContainsKey(classId))
			{
				return null;
			}

			NThemeClass themeClass = m_ID2ThemeClass[classId] as NThemeClass;
			return themeClass.m_ColorTable;
		}

		/// <summary>
		/// Unlike SetStyle, this does not check CanModify; an unknown class id gets a new
		/// NThemeClass to hold the table.
		/// </summary>
		public virtual void SetColorTable(int classId, NColorTable table)
		{
			NThemeClass themeClass = null;

			if (!m_ID2ThemeClass.ContainsKey(classId))
			{
				themeClass = new NThemeClass();
				
                m_ID2ThemeClass.Add(classId, themeClass);
			}
			else
			{
				themeClass = m_ID2ThemeClass[classId] as NThemeClass;
			}

			themeClass.m_ColorTable = table;
		}

		#endregion

		#region Theme Colors

		/// <summary>
		/// Delegates to the class's style helper, so these colors come from helper code rather than
		/// stored styles; a class with no helper gives Color.Empty.
		/// </summary>
		public Color GetThemeColor(NPartStateInfo info, ColorHint hint)
		{
			// get the style helper
			NThemeStyleHelper styleHelper = m_StyleHelpers[info.ClassId] as NThemeStyleHelper;
			if (styleHelper == null)
			{
				return Color.Empty;
			}

			// get the color hint
			return styleHelper.GetColorHint(hint, info);
		}

		#endregion

		#region Public Sizing Methods

		/// <summary>
		/// Gives Size.Empty when the class or part is unknown; the state id is not consulted, so
		/// all states of a part share one size.
		/// </summary>
		public virtual Size GetPartPrefferedSize(NPartStateInfo info)
		{
			// get the class from the ID
			if (!m_ID2ThemeClass.ContainsKey(info.ClassId))
			{
				return Size.Empty;
			}

			NThemeClass themeClass = (NThemeClass)m_ID2ThemeClass[info.ClassId];

			// get the part from the ID
			if (!themeClass.PartDictionary.ContainsKey(info.PartId))
			{
				return Size.Empty;
			}

			NThemePart themePart = (NThemePart)themeClass.PartDictionary[info.PartId];

			// return the size
			return themePart.m_PrefferedSize;
		}

		/// <summary>
		/// As with the size lookup, shapes belong to a part, not a state; an unknown class or part
		/// gives null.
		/// </summary>
		public virtual INUIShape GetPartShape(NPartStateInfo info)
		{
			// get the class from the ID
			if (!m_ID2ThemeClass.ContainsKey(info.ClassId))
			{
				return null;
			}

			NThemeClass themeClass = (NThemeClass)m_ID2ThemeClass[info.ClassId];

			// get the part from the ID
			if (!themeClass.PartDictionary.ContainsKey(info.PartId))
			{
				return null;
			}

			NThemePart themePart = (NThemePart)themeClass.PartDictionary[info.PartId];

			// return the shape
			return themePart.m_Shape;
		}

		public virtual void SetPartPrefferedSize(NPartStateInfo info, Size sz)
		{
			if (!CanModify)
			{
				throw new Exception(c_ReadonlyException);
			}
		}

		/// <summary>
		/// Assigns only to an existing part and does nothing otherwise, so parts must be built
		/// before shapes, which the order inside Populate ensures.
		/// </summary>
		public virtual void SetPartShape(NPartStateInfo info, INUIShape shape)
		{
			if (!CanModify)
			{
				throw new Exception(c_ReadonlyException);
			}

			// get the class from the ID
			NThemeClass themeClass = m_ID2ThemeClass[info.ClassId] as NThemeClass;
			if (themeClass == null)
			{
				return;
			}

			// get the part from the ID
			NThemePart themePart = themeClass.PartDictionary[info.PartId] as NThemePart;
			if (themePart == null)
			{
				return;
			}

			themePart.m_Shape = shape;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets a value indicating if the theme can be modified.
		/// </summary>
		protected virtual bool CanModify
		{
			get
			{
				return m_CanModify;
			}
			set
			{
				m_CanModify = value;
			}
		}

		#endregion

		#region Style Related Protected Methods

		/// <summary>
		/// Populates the styles of the theme classes.
		/// </summary>
		protected virtual void PopulateStyles()
		{
			// Only the tool strip class is filled here; styles of other classes stay as they are.
			PopulateToolStripClass();
		}

		/// <summary>
		/// Builds all the renderers 
		/// </summary>
		protected virtual void BuildRenderers()
		{
		}

		#endregion

		#region InitializeDefault

		/// <summary>
		/// Initialize all members.
		/// </summary>
		protected virtual void InitializeDefault()
		{
			// init the renderers hashtable
			m_ID2Renderer = new Hashtable();

			// init the class Id to theme class hashtable
			m_ID2ThemeClass = new Hashtable();

			// init the helpers
			m_StyleHelpers = new Hashtable();

			// enable modification
			m_CanModify = true;

            // populate the theme
            Populate();            
		}

		#endregion

		#region Build Part and State Info

		/// <summary>
		/// Builds the states and parts.
		/// </summary>
		protected virtual void BuildPartsAndStates()
		{
			// build the states and parts
			BuildToolStipPartsAndStates();
		}

        /// <summary>
        /// Builds the part shapes.
        /// </summary>
        protected virtual void BuildPartShapes()
        {
        }

        /// <summary>
        /// Asks GetStyleHelper about each ClassId value and registers every non-null helper.
        /// Hashtable.Add throws on a repeated key, so this must run once on freshly created tables.
        /// </summary>
        protected virtual void BuildStyleHelpers()
        {
            NThemeStyleHelper styleHelper;

            foreach (ClassId cId in Enum.GetValues(typeof(ClassId)))
            {
                styleHelper = GetStyleHelper((int)cId);
                if (styleHelper != null)
                {
                    // The theme reference and class id are set here, so every helper matches the
                    // key it is stored under.
                    styleHelper.m_Theme = this;
                    styleHelper.m_ClassId = (int)cId;
                    m_StyleHelpers.Add((int)cId, styleHelper);
                }
            }
        }

		#endregion

		#region Populate class styles protected methods

		/// <summary>
		/// Asks the tool strip helper for a style for each state of each part and stores it,
		/// setting the class's color table on each style. It relies on BuildToolStipPartsAndStates
		/// and PopulateColorTables having run first, as Populate orders them.
		/// </summary>
		protected virtual void PopulateToolStripClass()
		{
			// get the theme class
			int classId = (int)ClassId.ToolStrip;
			if (!m_StyleHelpers.ContainsKey(classId))
			{
				// No helper is registered (the base GetStyleHelper returns null), so the states
				// keep whatever style they already had.
				return;
			}

			NThemeStyleHelper styleHelper = m_StyleHelpers[classId] as NThemeStyleHelper;
			NColorTable colorTable = GetColorTable(classId);

            NThemeClass themeClass = (NThemeClass)m_ID2ThemeClass[classId];

			// populate states here
			foreach (DictionaryEntry pair1 in themeClass.PartDictionary)
			{
				NThemePart themePart;
				NThemeState themeState;

				int partId = (int)pair1.Key;
				themePart = (NThemePart)pair1.Value;

				// GetUIStyle receives only the state id, so the part reaches the helper through
				// its Part property, which must be set before the inner loop.
				styleHelper.Part = partId;
				
				foreach (DictionaryEntry pair2 in themePart.StateDictionary)
				{
					int stateId = (int)pair2.Key;
					themeState = (NThemeState)pair2.Value;

					NUIStyle style = styleHelper.GetUIStyle(stateId);
					if (style == null)
					{
						// A null style leaves the state's existing style in place.
						continue;
					}

					// set the color table
					style.ColorTable = colorTable;

					// The style is written directly, so unlike SetStyle this neither checks
					// CanModify nor sets the style's m_Theme.
					themeState.m_Style = style;
				}
			}
		}

		#endregion
		
		#region Protected Methods

		/// <summary>
		/// Hook for subclasses; returning null for a class means it gets no helper, no color table
		/// and no populated styles.
		/// </summary>
		protected virtual NThemeStyleHelper GetStyleHelper(int classId)
		{
			return null;
		}
		
        #endregion

        #region Internal Methods

        /// <summary>
        /// Invokes all populating methods
        /// </summary>
        internal void Populate()
        {
            // build all parts and states
            BuildPartsAndStates();

			// build the part shapes
			BuildPartShapes();

			// build the renderers
			BuildRenderers();

            // build the style helpers
            BuildStyleHelpers();

            // populate the color tables of all classes
            PopulateColorTables();

            // populate the themes
            PopulateStyles();
        }

        /// <summary>
        /// Builds the parts and states of the tool strip class.
        /// </summary>
        internal void BuildToolStipPartsAndStates()
        {
            // create a class
            NThemeClass themeClass = new NThemeClass();

            // set its class Id to 1
            m_ID2ThemeClass.Add((int)ClassId.ToolStrip, themeClass);

            NThemePart themePart;
            NThemeState themeState;
            Array states;
            Type enumRef = null;

            // Creates one part per ToolStripPartId value and, for the state enum chosen below, one
            // empty state per enum value; PopulateToolStripClass fills in the styles later.
            foreach (ToolStripPartId partId in Enum.GetValues(typeof(ToolStripPartId)))
            {
                // create the part
                themePart = new NThemePart();
                themeClass.PartDictionary.Add((int)partId, themePart);

                // Paired horizontal and vertical parts share one state enum, as do DropDown and
                // SplitButtonDropDown.
                switch (partId)
                {
                    case ToolStripPartId.Button:
                        enumRef = typeof(ToolStripButtonStateId);
                        break;

                    case ToolStripPartId.Dock:
                        enumRef = typeof(ToolStripDockStateId);
                        break;

                    case ToolStripPartId.Gripper:
                    case ToolStripPartId.GripperVert:
                        enumRef =  typeof(ToolStripGripperStateId);
                        break;

                    case ToolStripPartId.Overflow:
                    case ToolStripPartId.OverflowVert:
                        enumRef = typeof(ToolStripOverflowStateId);
                        break;

                    case ToolStripPartId.Separator:
                        enumRef = typeof(ToolStripSeparatorStateId);
                        break;

                    case ToolStripPartId.SplitButton:
                        enumRef = typeof(ToolStripSplitButtonStateId);
                        break;

                    case ToolStripPartId.DropDown:
                    case ToolStripPartId.SplitButtonDropDown:
                        enumRef = typeof(ToolStripDropDownStateId);
                        break;

                    case ToolStripPartId.Strip:
                    case ToolStripPartId.StripVert:
                        enumRef = typeof(ToolStripStateId);
                        break;
                }                           

				if (enumRef != null)
				{
					states = Enum.GetValues(enumRef);
					
					// State keys are the values of the chosen enum, converted to int.
					foreach (int state in states)
					{
						themeState = new NThemeState();
						themePart.StateDictionary.Add(state, themeState);
					}
				}
            }
        }

        /// <summary>
        /// Gives each class that has a helper a fresh color table filled by that helper. It must
        /// run after BuildStyleHelpers and before PopulateStyles, which copies these tables onto
        /// styles.
        /// </summary>
        internal void PopulateColorTables()
        {
            NThemeStyleHelper styleHelper;
            NColorTable colorTable;

            foreach (int id in Enum.GetValues(typeof(ClassId)))
            {
                if (!m_StyleHelpers.ContainsKey(id))
                {
                    continue;
                }

                styleHelper = m_StyleHelpers[id] as NThemeStyleHelper;
                colorTable = new NColorTable();
                styleHelper.FillColorTable(colorTable);

                // SetColorTable adds the class if no parts were built for it.
                SetColorTable(id, colorTable);
            }
        }

        #endregion

        #region Fields

		/// <summary>
		/// One shared instance for all themes, created during type initialization.
		/// </summary>
		public static readonly NUIElementRenderer DefaultRenderer = new NUIElementRenderer();
	
		private static string	c_ReadonlyException = "The current theme cannot be modified.";

		/// <summary>
		/// Maps class id to INUIRenderer.
		/// </summary>
		internal Hashtable		m_ID2Renderer;
		/// <summary>
		/// Maps class id to NThemeClass; its parts map part id to NThemePart, whose states map
		/// state id to an NThemeState holding the style.
		/// </summary>
		internal Hashtable		m_ID2ThemeClass;
		/// <summary>
		/// Maps class id to the helper returned by GetStyleHelper.
		/// </summary>
		internal Hashtable		m_StyleHelpers;
		internal bool			m_CanModify;

        #endregion
    }

	#endregion
}
