using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace Nevron.UI
{
	/// <summary>
	/// This class is the base class for all elements (in the UI model) that 
	/// define size and location rendering properties.
	/// </summary>
	public abstract class NBoundableElement : NUIElementBase, INBoundableElement
	{
		#region Initialization
		public NBoundableElement()
		{
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Sets the dimensions of the element.
		/// </summary>
		/// <param name="bounds">The new bounding rectangle of the element.</param>
		public virtual void SetBounds(Rectangle bounds)
		{
			this.SetBoundsCore(bounds.Left, bounds.Top, bounds.Width, bounds.Height);
		}

		/// <summary>
		/// Sets the dimensions of the element.
		/// </summary>
		public virtual void SetBounds(int left, int top, int width, int height)
		{
			this.SetBoundsCore(left, top, width, height);
		}

		/// <summary>
		/// Updates the bounds of the element using the current preffered size and constraints.
		/// </summary>
		public virtual void UpdateBounds()
		{
			// Reapplies the requested (proposed) size at the current location, so current constraints,
			// autosize and min/max are re-evaluated against it. When nothing changes, no event is raised.
			Rectangle requested = m_ProposedBounds.IsEmpty ? m_Bounds : m_ProposedBounds;
			this.SetBoundsCore(
				m_Bounds.Left,
				m_Bounds.Top,
				requested.Width,
				requested.Height);
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// Gets the proposed bounds for this instance.
		/// All non-controsllable objects (like panels and text ranges) should 
		/// try to position their children in their proposed bounds.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Rectangle ProposedBounds
		{
			get
			{
				return m_ProposedBounds;
			}
			set
			{
				m_ProposedBounds = value;
				m_State[NElementStateMasks.m_iStatePrefferedSizeDirty] = true;
			}
		}

		/// <summary>
		/// Gets or sets the dimensions of the element.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Rectangle Bounds
		{
			get
			{
				return m_Bounds;
			}
			set
			{
				if (m_Bounds == value)
					return;

				// Listeners may cancel the change or replace NewValue. The replacement must be a
				// Rectangle or the cast below throws.
				NPropertyChangingEventArgs changing = new NPropertyChangingEventArgs(
					PropertyNames.PropBounds,
					value);
				this.OnPropertyChanging(changing);

				if (changing.Cancel)
					return;

				value = (Rectangle)changing.NewValue;
				// Even after the veto, the final bounds can differ from the value passed in
				// because of clamping and autosizing.
				this.SetBoundsCore(value.Left, value.Top, value.Width, value.Height);

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropBounds, PropertyConstants.Bounds));
			}
		}

		/// <summary>
		/// Gets or sets the location of the element.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Point Location
		{
			get
			{
				return m_Bounds.Location;
			}
			set
			{
				if (value == m_Bounds.Location)
					return;

				NPropertyChangingEventArgs changing = new NPropertyChangingEventArgs(
					PropertyNames.PropLocation,
					value);
				this.OnPropertyChanging(changing);

				if (changing.Cancel)
					return;

				value = (Point)changing.NewValue;
				this.SetBoundsCore(
					value.X,
					value.Y,
					m_Bounds.Width,
					m_Bounds.Height);

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropLocation, PropertyConstants.Location));
			}
		}

		/// <summary>
		/// Gets or sets the size of the element.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Size Size
		{
			get
			{
				return m_Bounds.Size;
			}
			set
			{
				if (value == m_Bounds.Size)
					return;

				NPropertyChangingEventArgs changing = new NPropertyChangingEventArgs(
					PropertyNames.PropSize,
					value);
				this.OnPropertyChanging(changing);

				if (changing.Cancel)
					return;

				value = (Size)changing.NewValue;
				this.SetBoundsCore(
					m_Bounds.Left, 
					m_Bounds.Top, 
					value.Width, 
					value.Height);

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropSize, PropertyConstants.Size));
			}
		}

		/// <summary>
		/// Gets or sets the minimum allowed size for this instance. If set to Size.Empty (the default one) 
		/// this value will not be considered.
		/// </summary>
		[Description("Gets or sets the minimum allowed size for this instance. If set to Size.Empty (the default one) this value will not be considered.")]
		public virtual Size MinimumSize
		{
			get
			{
				return m_MinimumSize;
			}
			set
			{
				// The value is first made non-negative and offered to listeners under the name
				// "MinimumSize", then a second changing event follows under
				// PropertyNames.PropMinimumSize. Either one can cancel the change.
				if(!this.OnMinimumSizeChanging(ref value))
					return;

				// The equality check runs after normalisation, so a negative value equal to the
				// stored one after clamping to zero is treated as no change.
				if(value == m_MinimumSize)
					return;

				NPropertyChangingEventArgs changing = new NPropertyChangingEventArgs(
					PropertyNames.PropMinimumSize, 
					value);
				this.OnPropertyChanging(changing);

				if(changing.Cancel)
					return;

				// Storing the new minimum does not reclamp the current bounds. A derived
				// OnMinimumSizeChanged or a later UpdateBounds has to do that.
				m_MinimumSize = (Size)changing.NewValue;
				this.OnMinimumSizeChanged();

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropMinimumSize, PropertyConstants.MinimumSize));
			}
		}

		/// <summary>
		/// Gets or sets the maximum allowed size for this instance. If set to Size.Empty (the default one) 
		/// this value will not be considered.
		/// </summary>
		[Description("Gets or sets the maximum allowed size for this instance. If set to Size.Empty (the default one) this value will not be considered.")]
		public virtual Size MaximumSize
		{
			get
			{
				return m_MaximumSize;
			}
			set
			{
				// This follows the same two-stage veto as MinimumSize, under the name
				// "MaximumSize". Storing it does not reclamp the current bounds.
				if(!this.OnMaximumSizeChanging(ref value))
					return;

				if(value == m_MaximumSize)
					return;

				NPropertyChangingEventArgs changing = new NPropertyChangingEventArgs(
					PropertyNames.PropMaximumSize, 
					value);
				this.OnPropertyChanging(changing);

				if(changing.Cancel)
					return;

				m_MaximumSize = (Size)changing.NewValue;
				this.OnMaximumSizeChanged();

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropMaximumSize, PropertyConstants.MaximumSize));
			}
		}

		/// <summary>
		/// Gets or sets the preffered size for this instance.
		/// </summary>		
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual Size PrefferedSize
		{
			get
			{
				// The preferred size is cached and only recalculated when the dirty flag is set.
				// Setting ProposedBounds sets that flag.
				if(m_State[NElementStateMasks.m_iStatePrefferedSizeDirty])
				{
					m_PrefferedSize = this.CalcPreferredSize();
					m_State[NElementStateMasks.m_iStatePrefferedSizeDirty] = false;
				}
				return m_PrefferedSize;
			}
		}

		/// <summary>
		/// Gets the perferred size for this instance. A preferred size is the size that the 
		/// actual element would like to be assigned to. The actual bounds may differ 
		/// (if the element parent hasn't reserved that much space).
		/// </summary>
		/// <param name="availableSize">
		/// The space that is available.
		/// </param>
		public virtual Size GetPrefferedSize(Size availableSize)
		{
			return Size.Empty;
		}

		/// <summary>
		/// Gets or sets the Left coordinate of the element.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int Left
		{
			get
			{
				return m_Bounds.Left;
			}
			set
			{
				if(value == m_Bounds.Left)
					return;

				NPropertyChangingEventArgs changing = new NPropertyChangingEventArgs(
					PropertyNames.PropLeft, 
					value);
				this.OnPropertyChanging(changing);

				if(changing.Cancel)
					return;

				value = (int)changing.NewValue;
				this.SetBoundsCore(
					value, 
					m_Bounds.Top, 
					m_Bounds.Width, 
					m_Bounds.Height);

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropLeft, PropertyConstants.Left));
			}
		}

		/// <summary>
		/// Gets or sets the Top coordinate of the element.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int Top
		{
			get
			{
				return m_Bounds.Top;
			}
			set
			{
				if(value == m_Bounds.Top)
					return;

				NPropertyChangingEventArgs changing = new NPropertyChangingEventArgs(
					PropertyNames.PropTop, 
					value);
				this.OnPropertyChanging(changing);

				if(changing.Cancel)
					return;

				value = (int)changing.NewValue;
				this.SetBoundsCore(
					m_Bounds.Left, 
					value, 
					m_Bounds.Width, 
					m_Bounds.Height);

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropTop, PropertyConstants.Top));
			}
		}

		/// <summary>
		/// Gets the Right coordinate of the element.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]				
		public int Right
		{
			get 
			{
				return m_Bounds.Right;
			}
		}

		/// <summary>
		/// Gets the Bottom coordinate of the element.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]					
		public int Bottom
		{
			get
			{
				return m_Bounds.Bottom;
			}
		}

		/// <summary>
		/// Gets or sets the width of the element.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]						
		public int Width
		{
			get
			{
				return m_Bounds.Width;
			}
			set
			{
				if(value == m_Bounds.Width)
					return;
				
				// Unlike the other setters, Width and Height raise a changing event under a
				// literal name and raise no changed event.
				NPropertyChangingEventArgs changing = new NPropertyChangingEventArgs(
					"Width", 
					value);
				this.OnPropertyChanging(changing);

				if(changing.Cancel)
					return;

				value = (int)changing.NewValue;
				this.SetBoundsCore(
					m_Bounds.Left, 
					m_Bounds.Top, 
					value,
					m_Bounds.Height);
			}
		}

		/// <summary>
		/// Gets or sets the height of the element.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]					
		public int Height
		{
			get
			{
				return m_Bounds.Height;
			}
			set
			{
				if(value == m_Bounds.Height)
					return;
				
				NPropertyChangingEventArgs changing = new NPropertyChangingEventArgs(
					"Height", 
					value);

				this.OnPropertyChanging(changing);

				if(changing.Cancel)
					return;

				value = (int)changing.NewValue;
				this.SetBoundsCore(
					m_Bounds.Left,
					m_Bounds.Top,
					m_Bounds.Width,
					value);
			}
		}
		#endregion

		#region Auto Layout
		/// <summary>
		/// Gets or sets a value whether the element will autosize its bounds to fit the preffered size.
		/// </summary>
		[Description("Gets or sets a value whether the element will autosize its bounds to fit the preffered size.")]
		public virtual AutoSizeMask AutoSizeMask
		{
			get
			{
				return m_AutoSizeMask;
			}
			set
			{
				if(m_AutoSizeMask == value)
					return;

				NPropertyChangingEventArgs changing = new NPropertyChangingEventArgs(
					PropertyNames.PropAutoSizeMask, 
					value);
				this.OnPropertyChanging(changing);

				if(changing.Cancel)
					return;

				// The new mask is applied straight away, so the bounds may resize as part of this
				// setter, before the mask-changed notifications.
				m_AutoSizeMask = (AutoSizeMask)changing.NewValue;
				this.PerformAutoSize();

				this.OnAutoSizeMaskChanged(EventArgs.Empty);

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropAutoSizeMask, PropertyConstants.AutoSizeMask));
			}
		}

		/// <summary>
		/// Performs a autosize layout eg autosizes the item to fit it's region.
		/// </summary>
		public virtual void PerformAutoSize()
		{
			if(m_AutoSizeMask == AutoSizeMask.None)
				return;

			// Reading PrefferedSize may recalculate it once if the cache is dirty.
			Size prefferedSize = this.PrefferedSize;

			int width;

			if((m_AutoSizeMask & AutoSizeMask.Width) == AutoSizeMask.Width)
				width = prefferedSize.Width;
			else
				width = m_Bounds.Width;

			int height;

			if((m_AutoSizeMask & AutoSizeMask.Height) == AutoSizeMask.Height)
				height = prefferedSize.Height;
			else
				height = m_Bounds.Height;

            // ClampBounds runs autosizing again inside SetBoundsCore, and min and max are still
            // imposed after the preferred size.
            this.SetBoundsCore(m_Bounds.X, m_Bounds.Y, width, height);
		}
		#endregion

		#region Overrides
		/// <summary>
		/// Called when an element attribute has one of its properties changed.
		/// </summary>
		public override void OnAttributePropertyChanged(string attributeFullName, string propertyName)
		{
			base.OnAttributePropertyChanged(attributeFullName, propertyName);

			// update the element bounds
			if (m_AutoSizeMask != AutoSizeMask.None)
				this.UpdateBounds();
		}
		#endregion

		#region Implementation
		/// <summary>
		/// Every bounds change funnels through here. The requested rectangle is stored as the
		/// proposed bounds before clamping, so a later UpdateBounds or constraint change can start
		/// again from what was asked for rather than from the clamped result.
		/// </summary>
		protected virtual void SetBoundsCore(
			int left, 
			int top, 
			int width, 
			int height)
		{
			// always set the requested bounds as a proposed bounds
			m_ProposedBounds = new Rectangle(left, top, width, height);

			// Clamping may change any of the four values, so the change mask below must be
			// computed from the clamped values, not the requested ones.
			this.ClampBounds(ref left, ref top, ref width, ref height);

			// find what was changed
			BoundsChangedMask mask = BoundsChangedMask.None;
			if(left != m_Bounds.Left)
				mask |= BoundsChangedMask.Left;
			if(top != m_Bounds.Top)
				mask |= BoundsChangedMask.Top;
			if(width != m_Bounds.Width)
				mask |= BoundsChangedMask.Width;
			if(height != m_Bounds.Height)
				mask |= BoundsChangedMask.Height;

			// When clamping produces the current bounds, no field changes and no notification is
			// raised, even though the proposed bounds were overwritten above.
			if(mask == BoundsChangedMask.None)
				return;

			// The previous bounds are kept here before the new ones are stored, so the field must
			// be assigned before m_Bounds is replaced.
			m_NonClampedBounds = m_Bounds;
			m_Bounds = new Rectangle(left, top, width, height);
			// Listeners run after m_Bounds already holds the new rectangle, so they see the final
			// values.
			this.OnBoundsChanged(EventArgs.Empty, mask);
		}

		/// <summary>
		/// Clamp the given bounds using the minimum and maximum size constraints and
		/// allow for some autosizing.
		/// </summary>
		/// <param name="left">The proposed left coordinate.</param>
		/// <param name="top">The proposed top coordinate.</param>
		/// <param name="width">The proposed width.</param>
		/// <param name="height">The proposed height.</param>
		protected virtual void ClampBounds(
			ref int left, 
			ref int top, 
			ref int width, 
			ref int height)
		{
			// Negative sizes become zero first. For example, width -5 with MinimumSize.Width 10
			// ends up as 10.
			width = Math.Max(width, 0);
			height = Math.Max(height, 0);

			// autocalc size
			if (m_AutoSizeMask != AutoSizeMask.None)
				this.SetAutoSize(ref width, ref height);

			// impose minimum size
			Size minimumSize = this.MinimumSize;
			// A zero component means no limit, which is why Size.Empty disables the constraint per
			// axis.
			if (minimumSize.Width > 0)
				width = Math.Max(width, minimumSize.Width);
			if (minimumSize.Height > 0)
				height = Math.Max(height, minimumSize.Height);

			// impose maximum size
			Size maximumSize = this.MaximumSize;
			if (maximumSize.Width > 0)
				width = Math.Min(width, maximumSize.Width);
			if (maximumSize.Height > 0)
				height = Math.Min(height, maximumSize.Height);
		}

		/// <summary>
		/// Calculates the preffered size.
		/// </summary>
		protected virtual Size CalcPreferredSize()
		{
			return Size.Empty;
		}

		protected virtual void OnBoundsChanged(EventArgs e, BoundsChangedMask mask)
		{
			// Location and resize notifications are independent. A move that also resizes raises
			// both, with location first.
			if ((mask & BoundsChangedMask.Left) == BoundsChangedMask.Left ||
			    (mask & BoundsChangedMask.Top) == BoundsChangedMask.Top)
			{
				this.OnLocationChanged(e);
			}

			if ((mask & BoundsChangedMask.Width) == BoundsChangedMask.Width ||
			    (mask & BoundsChangedMask.Height) == BoundsChangedMask.Height)
			{
				this.OnResize(e);
			}
		}

		/// <summary>
		/// Called if the element location is changed.
		/// </summary>
		protected virtual void OnLocationChanged(EventArgs e)
		{
		}

		/// <summary>
		/// Called if the element size is changed.
		/// </summary>
		protected virtual void OnResize(EventArgs e)
		{
		}

		#region Min & Max size

		protected virtual bool OnMinimumSizeChanging(ref Size value)
		{
			value.Width = Math.Max(0, value.Width);
			value.Height = Math.Max(0, value.Height);

			NPropertyChangingEventArgs changing = new NPropertyChangingEventArgs(
				"MinimumSize", 
				value);
			this.OnPropertyChanging(changing);

			return !changing.Cancel;
		}

		protected virtual void OnMinimumSizeChanged()
		{
		}

		protected virtual bool OnMaximumSizeChanging(ref Size value)
		{
			value.Width = Math.Max(0, value.Width);
			value.Height = Math.Max(0, value.Height);

			NPropertyChangingEventArgs changing = new NPropertyChangingEventArgs(
				"MaximumSize", 
				value);
			this.OnPropertyChanging(changing);

			return !changing.Cancel;
		}

		protected virtual void OnMaximumSizeChanged()
		{
		}
		#endregion
		#endregion

		#region Autolayout
		/// <summary>
		/// Gets the default size of the element. This is the initial size, if that hasn't been set.
		/// </summary>
		protected virtual Size DefaultSize
		{
			get
			{
				return Size.Empty;
			}
		}
		
		/// <summary>
		/// Sets the autosize constraints.
		/// </summary>
		/// <param name="width">The current width.</param>
		/// <param name="height">The current height.</param>
		protected virtual void SetAutoSize(ref int width, ref int height)
		{
			Size prefferedSize = this.PrefferedSize;

			// An empty preferred size leaves the requested size untouched. This keeps the base
			// class, whose CalcPreferredSize returns Size.Empty, from collapsing to zero.
			if (prefferedSize == Size.Empty)
				return;

			if ((m_AutoSizeMask & AutoSizeMask.Width) == AutoSizeMask.Width)
				width = prefferedSize.Width;

			if ((m_AutoSizeMask & AutoSizeMask.Height) == AutoSizeMask.Height)
				height = prefferedSize.Height;
		}

		/// <summary>
		/// Called after the AutoSizeMask is changed.
		/// </summary>
		protected virtual void OnAutoSizeMaskChanged(EventArgs e)
		{
		}

		/// <summary>
		/// Gets the default AutoSizeMask. Determines if the element will autosize itsself.
		/// </summary>
		protected virtual AutoSizeMask DefaultAutoSizeMask
		{
			get 
			{
				return AutoSizeMask.None;
			}
		}

		/// <summary>
		/// Checks if the AutoSizeMask should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeAutoSizeMask()
		{
			// Only a mask that differs from the type's default is serialized, so derived types
			// that change DefaultAutoSizeMask stay consistent.
			return m_AutoSizeMask != this.DefaultAutoSizeMask;
		}

		/// <summary>
		/// Checks if the MaximumSize should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeMaximumSize()
		{
			return (m_MaximumSize != Size.Empty);
		}

		/// <summary>
		/// Checks if the MinimumSize should be serialized.
		/// </summary>
		/// <returns></returns>
		protected virtual bool ShouldSerializeMinimumSize()
		{
			return (m_MinimumSize != Size.Empty);
		}
		#endregion

		#region Deserialization
		protected override void InitializeDefault()
		{
			base.InitializeDefault();
			// The mask is reset to the default before the default size is set. Setting
			// m_Bounds.Size directly bypasses clamping and notifications.
			this.m_AutoSizeMask = this.DefaultAutoSizeMask;
			// Initialize the Size to the initial one
			m_Bounds.Size = this.DefaultSize;
		}
		#endregion

		#region Fields
		// standard properties
		internal Rectangle m_Bounds;
		internal Size m_MinimumSize;
		internal Size m_MaximumSize;
		internal AutoSizeMask m_AutoSizeMask;

		[NonSerialized] internal Rectangle m_NonClampedBounds;

		// cached calculations
		[NonSerialized]
		internal Rectangle m_ProposedBounds;
		[NonSerialized]
		internal Rectangle m_LayoutBounds;
		[NonSerialized]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Size m_PrefferedSize;
		#endregion

	}
}
