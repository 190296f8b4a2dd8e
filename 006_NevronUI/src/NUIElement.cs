using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI
{
	[Serializable]
	public class NUIElement : UI.NInputElement, UI.INUIElement, INLayoutableElement
	{
		#region Constructors
		public NUIElement()
		{
		}
		#endregion

		#region Fields
		internal NPadding m_Margins;
		internal NPadding _Padding;
		/// <summary>
		/// Host cached from the reference provider; not serialized, and rebuilt by
		/// UpdateReferences.
		/// </summary>
		[NonSerialized] internal INUIElementHost _Host;
		#endregion

		#region INReferenceHolder implementation
		public override void UpdateReferences(INReferenceProvider provider)
		{
			base.UpdateReferences (provider);

			// With no provider the cached host is dropped, so Host falls back to asking the parent
			// chain.
			if (m_Provider == null)
			{
				// clear cached references
				_Host = null;
				return;
			}

			// update cached references
			_Host = m_Provider.ProvideReference(typeof(INUIElementHost)) as INUIElementHost;
		}
		#endregion

		#region INSuspendable implementation
		public override void Refresh()
		{
			INUIElementHost pHost = Host;
			if (pHost == null)
				return;

			// Invalidates this element's bounds and then forces the host to paint at once, rather
			// than waiting for the next paint pass.
			pHost.OnInvalidateRequested(Bounds);
			pHost.Update();
		}
		#endregion

		#region Public & Protected methods
		public void SetLocation(System.Drawing.Point location)
		{
			Location = location;
		}
		public void SetLocation(int x, int y)
		{
			Location = new Point(x, y);
		}
		public void SetSize(System.Drawing.Size size)
		{
			Size = size;
		}
		public void SetSize(int width, int height)
		{
			Size = new Size(width, height);
		}
		public virtual void RequestLayout()
		{
			// Layout requests are dropped entirely while a batch update is open or any parent is
			// suspended; nothing is queued for later.
			if (m_SuspendCount > 0)
				return;

			if (GetAnyParentSuspended())
				return;

			// if we have a layout container send it a message
			INLayoutContainer parentContainer = ParentNode as INLayoutContainer;
			// A layout container parent takes precedence; the host is told only for elements with
			// no such parent.
			if (parentContainer != null)
            {
                // notify the container
                parentContainer.OnLayoutRequested(this);
			}
			else
			{
				INUIElementHost pHost = Host;
				if (pHost != null)
					pHost.OnLayoutRequested();
			}

			// fire the event
			EventHandler eh = Events[EventLayoutRequested] as EventHandler;
			if(eh != null)
				eh(this, System.EventArgs.Empty);
		}
		/// <summary>
		/// Gets the bounds of this element, reduced by its padding.
		/// </summary>
		/// <returns>The display rectangle, with non-negative width and height.</returns>
		public virtual Rectangle GetDisplayRectangle()
		{
			Rectangle rect = Bounds;
			NPadding padding = Padding;
			rect.X += padding.Left;
			rect.Width -= padding.Left + padding.Right;
			rect.Y += padding.Top;
			rect.Height -= padding.Top + padding.Bottom;
			// Padding larger than the bounds clamps the size at zero; for example a 10 by 10
			// element with left and right padding of 6 gives width 0, not -2, while X still moves
			// by 6.
			rect.Width = Math.Max(0, rect.Width);
			rect.Height = Math.Max(0, rect.Height);
			return rect;
		}
		#endregion

		#region Properties
		//---EVENTS
		static object EventLayoutRequested = new object();
		public event System.EventHandler LayoutRequested
		{
			add
			{
				Events.AddHandler(EventLayoutRequested, value);
			}
			remove
			{
				Events.RemoveHandler(EventLayoutRequested, value);
			}
		}
        /// <summary>
		/// Gets or sets the padding among this element's bounds and the other children of its current container.
		/// </summary>
		[DescriptionAttribute("Gets or sets the padding among this element's bounds and the other children of its current container."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NPadding Margins
		{
			get
			{
				return m_Margins;
			}
		}
        /// <summary>
		/// Gets the container that layouts this UI element. If no layout container is available, null is returned.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual INLayoutContainer LayoutContainer
		{
			get
			{
				// Walks up through layoutable parents until one is a layout container; null if the
				// chain ends first.
				if (ParentNode is INLayoutContainer)
					return (INLayoutContainer)this.ParentNode;

				INLayoutableElement pParentLayoutable = ParentNode as INLayoutableElement;
				if (pParentLayoutable == null)
					return null;

				return pParentLayoutable.LayoutContainer;
			}
		}
		/// <summary>
		/// Called by the owner object to give the attribute the name it is contained in the container with.
		/// Since NAttributeContainer objects can hold attributes under any number of unique names the GetAttributeName method is used to determine the name of a specific attribute.
		/// </summary>
		/// <param name="attribute">The attribute for which a name is requested.</param>
		/// <returns>A string value specifying the attributes name. This string value must be unique in owner containers scope.</returns>
		public override string GetAttributeName(INAttribute attribute)
		{
			if (attribute == m_Margins)
				return "Margins";

			return base.GetAttributeName (attribute);
		}
		/// <summary>
		/// Called by an owner container or aggregate attribute when a property of the attribute has changed.
		/// </summary>
		/// <param name="attributeFullName">The full name of the attribute that contains the property.</param>
		/// <param name="propertyName">The property which changed.</param>
		public override void OnAttributePropertyChanged(string attributeFullName, string propertyName)
		{
			base.OnAttributePropertyChanged (attributeFullName, propertyName);
			// Any change inside an owned attribute, such as a margin or padding value, triggers
			// relayout.
			RequestLayout();
		}
		/// <summary>
		/// Gets the host to which this UI element belongs to. If no host is available, null is returned.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INUIElementHost Host
		{
			get
			{
				// Only an element with a cached host answers directly; the others ask their
				// nearest UI element ancestor.
				if (_Host != null)
					return _Host;

				INUIElement pParentElement = ParentNode as INUIElement;
				if (pParentElement != null)
					return pParentElement.Host;
				
				return null;
			}
		}
		/// <summary>
		/// Gets or sets a value indicating whether the element will display focus cues (usually a focused rectangle) when it has the keyboard focus.
		/// </summary>
		[DescriptionAttribute("Gets or sets a value indicating whether the element will display focus cues (usually a focused rectangle) when it has the keyboard focus.")]
		public virtual FocusCues FocusCues
		{
			get
			{ 
				bool propSet;
				object val = m_Properties.GetValue(PropertyConstants.FocusCues, out propSet);
				if (propSet)
					return (FocusCues)val;

				// Inherits from the parent element first; the host's DisplayFocusCues is only
				// consulted at the top of the tree.
				NUIElement pUIElement = ParentNode as NUIElement;
				if (pUIElement != null)
					return pUIElement.FocusCues;

				INUIElementHost pHost = Host;
				if (pHost != null)
				{
					if (pHost.DisplayFocusCues == false)
						return FocusCues.No;
					else
						return FocusCues.Yes;
				}

				return FocusCues.Yes;
			}
			set
			{
                NPropertyChangingEventArgs args = new NPropertyChangingEventArgs(PropertyNames.PropFocusCues, value);
				OnPropertyChanging(args);
				if (args.Cancel)
					return;
				
				value = (FocusCues)args.NewValue;
				// Inherit is never stored; assigning it removes the local entry so the value is
				// resolved from the parent or host again.
				if (value == FocusCues.Inherit)
					m_Properties.Remove(PropertyConstants.FocusCues);
				else
					m_Properties.SetValue(PropertyConstants.FocusCues, value);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropFocusCues, PropertyConstants.FocusCues));
			}
		}

		[Description("Gets or sets a value specifying whether the content is right-to-left aligned. For example if the element is visualized on a Hebrew language settings system the right-to-left value will be true.")]
		public RightToLeft RightToLeft
		{
			get
			{
				bool propSet;
				object val = m_Properties.GetValue(PropertyConstants.Rtl, out propSet);
				if (propSet)
					return (RightToLeft)val;

				// Only an NContentElement parent passes its setting down; other parents are
				// skipped in favour of the host.
				NContentElement pParentCont = ParentNode as NContentElement;
				if (pParentCont != null)
					return pParentCont.RightToLeft;
				
				INUIElementHost pHost = Host;
				if (pHost != null)
					return pHost.RightToLeft;

				return RightToLeft.No;
			}
			set
			{
                NPropertyChangingEventArgs args = new NPropertyChangingEventArgs(PropertyNames.PropRightToLeft, value);
				OnPropertyChanging(args);
				if (args.Cancel)
					return;
				
				value = (RightToLeft)args.NewValue;
				if (value == RightToLeft.Inherit)
					m_Properties.Remove(PropertyConstants.Rtl);
				else
					m_Properties.SetValue(PropertyConstants.Rtl, value);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropRightToLeft, PropertyConstants.Rtl));
			}
		}

		[Description("Gets or sets the internal padding for this element."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public virtual NPadding Padding
		{
			get
			{
				return _Padding;
			}
			set
			{
				if (value == null)
					throw new System.ArgumentNullException("Padding");
				// The old padding is detached before the new one is attached, so it stops
				// reporting property changes to this element.
				if (value == _Padding)
					return;
				if (_Padding != null)
					_Padding.UpdateReferences(null);
				_Padding = value;
				_Padding.UpdateReferences(this);
			}
		}
		#endregion

		#region Overrides
		/// <summary>
		/// Releases an existing mouse capture.
		/// </summary>
		public override void ReleaseCapture()
		{
			base.ReleaseCapture();

			INUIElementHost pHost = Host;
			// The host's control capture is released as well, so the control does not keep
			// capturing after the element lets go.
			if (pHost != null && pHost.Capture == true)
				pHost.Capture = false;
		}
		/// <summary>
		/// Gets a Point structure containing the client coordinates of the mouse, relative to this element.
		/// </summary>
		/// <img src = "Element_Coordinate_Systems.png" />
		public override Point ClientMouse
		{
			get
			{
				// Only the element holding the cached host reads the mouse from it; children
				// without one report the origin.
				if (_Host == null)
					return base.ClientMouse;
				return _Host.ClientMouse;
			}
		}
		#endregion

		#region Implementation

		/// <summary>
		/// Overridable. Returns true, if the specified property should cause RequestLayout to be called when changed. 
		/// </summary>
		/// <param name="propId">The ID of the changed property.</param>
		/// <returns>True, if the specified property should cause RequestLayout to be called when changed, false otherwise.</returns>
		protected virtual bool IsLayoutProperty(int propId)
		{
			return true;
		}
		#endregion

		#region Protected overrides
		protected override void InitializeDefault()
		{
			base.InitializeDefault();
			
			// Both caches start dirty so that size and rendering are computed on first use.
			m_State[NElementStateMasks.m_iStatePrefferedSizeDirty] = true; // we will invalidate on the most early opportunity
			m_State[NElementStateMasks.m_iStateRenderCacheDirty] = true;
			
			m_Margins = new UI.NPadding();
			_Padding = new UI.NPadding();

			// Attaching makes margin and padding changes call OnAttributePropertyChanged and so
			// request layout.
			m_Margins.UpdateReferences(this);
			_Padding.UpdateReferences(this);			
		}
		protected override bool GetContainsFocus()
		{
			INUIElementHost pHost = Host;
			if (pHost == null)
				return false;
			
			// Reports the host's focus, so any element under a focused host counts as containing
			// focus.
			return pHost.ContainsFocus;
		}
		protected override bool GetContainsMouse()
		{
			if (_Host == null)
				return false;

			return HitTest(_Host.ClientMouse, NHitTestContext.Default);
		}
		protected override bool FocusCore()
		{			
			INUIElementHost pHost = Host;
			if (pHost == null)
				return false;
			
			// Asks the host to take focus first; base focusing then runs whether or not the host
			// has it.
			if (!pHost.Focused)
				pHost.OnFocusRequested(this);

			return base.FocusCore ();
		}
		protected override void SetCaptureCore()
		{
			// Takes element-level capture first, then control-level capture so mouse events keep
			// reaching the host outside its bounds.
			base.SetCaptureCore ();
			INUIElementHost pHost = Host;
			if (pHost != null && !pHost.Capture)
				pHost.Capture = true;
		}
		protected override void OnPropertyChanged (NPropertyChangedEventArgs e)
		{
			base.OnPropertyChanged (e);

			// perform relayout if needed
			if (this.IsLayoutProperty(e.PropId))
				RequestLayout();
		}
		protected override void PerformDispose()
		{
			base.PerformDispose();

			// clear current cache item
			NBitmapCacheManager.Instance.ClearAllEntries(this);
		}
		protected override void InvalidateCore(Rectangle bounds)
		{
			base.InvalidateCore (bounds);
			// Invalidation during painting or while hidden is not passed to the host, which avoids
			// repaint loops and needless repaints.
			if (m_State[NElementStateMasks.m_iStatePainting] == true || this.Visible == false)
				return;

			INUIElementHost pHost = Host;
			if (pHost == null)
				return;

			pHost.OnInvalidateRequested(bounds);
		}
		#endregion

		#region Property Serialization Methods

		protected virtual bool ShouldSerializeMargins()
		{
			return NUISystem.ShouldSerializeObject(m_Margins);
		}
		protected virtual bool ShouldSerializePadding()
		{
			return NUISystem.ShouldSerializeObject(_Padding);
		}
		protected virtual bool ShouldSerializeFocusCues()
		{
			// Serialized only when set locally, so inherited values are not written out.
			return m_Properties.Contains(PropertyConstants.FocusCues);
		}
		protected virtual bool ShouldSerializeRightToLeft()
		{
			return m_Properties.Contains(PropertyConstants.Rtl);
		}

		#endregion
	}
}
