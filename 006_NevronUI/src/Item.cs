/*
 * Tool strip items that resolve each display property through a chain of fallbacks: a value stored
 * on the item, then the assigned command acting as property source, then the container or strip,
 * then a fixed default. NToolItem caches its container and strip in UpdateReferences, and
 * MinimumSize, Padding, Orientation, Enabled and the layout-based defaults read those cached
 * references. A command is attached through INToolItem.OnCommandAssigned, which checks
 * CanAssignCommand before storing the command and syncing the enabled state from it. NButtonItem
 * hands Checked and AutoCheck to its button command when one is present, and maps item states to
 * button theme state ids. NGdiCache builds shared GDI resources once in its static constructor,
 * and NPartStateInfo is a class/part/state triple compared field by field.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Reflection;
using Nevron.Utility;
using Nevron.GraphicsCore;
using Nevron.Dom;

namespace Nevron.UI
{
	/// <summary>
	/// Represents an item within a tool strip.
	/// </summary>
	public abstract class NToolItem : NUIItem, INToolItem
	{
		#region Constructors

		public NToolItem() 
		{
		}

		#endregion

		#region Protected Overrides

		/// <summary>
		/// Each axis takes the larger of the base minimum and the container's ItemSize. For
		/// example, a base of 16x16 and an ItemSize of 24x20 give 24x20. The setter stores only the
		/// base value, so the container floor is applied again at every read and can't be set away.
		/// </summary>
		public override Size MinimumSize
		{
			get
			{
				Size result = base.MinimumSize;
				if (m_Container == null)
					return result;

				Size size = m_Container.ItemSize;

				int width = Math.Max(result.Width, size.Width);
				int height = Math.Max(result.Height, size.Height);

				return new Size(width, height);
			}			
			set
			{
				base.MinimumSize = value;
			}
		}

		/// <summary>
		/// Refreshes the cached container and strip that many getters below depend on. The
		/// container is the parent cast to INToolItemContainer, so it is null when the parent is
		/// absent or doesn't implement that interface. The strip is null when no provider is given.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void UpdateReferences(INReferenceProvider provider)
		{
			base.UpdateReferences(provider);

			this.m_Container = this.m_Parent as INToolItemContainer;
			if (provider != null)
			{
				this.m_Strip = provider.ProvideReference(typeof(INToolStrip)) as INToolStrip;
			}
			else
			{
				this.m_Strip = null;
			}
		}

		/// <summary>
		/// An overflown item reports itself invisible whatever its own flag says. The setter writes
		/// only the base flag, so the item's own visibility comes back once the overflow flag is
		/// cleared.
		/// </summary>
		public override bool Visible
		{
			get
			{
				if (m_State[NElementStateMasks.m_iStateOverflown])
					return false;

				return base.Visible;
			}
			set 
			{
				base.Visible = value;
			}
		}

		/// <summary>
		/// Resolution order is the local property bag, then the command's value unless it is
		/// Default, then the container's DefaultItemStyle, and ImageAndText when there is no
		/// container.
		/// </summary>
		public override ItemStyle ItemStyle
		{
			get
			{
				bool found = false;
				object value = m_Properties.GetValue(PropertyConstants.ItemStyle, out found);

				if (found)
					return (ItemStyle)value;

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ItemStyle);
					if (value is ItemStyle)
					{
						ItemStyle bindingStyle = (ItemStyle)value;
						if (bindingStyle != ItemStyle.Default)
							return bindingStyle;
					}
				}

				if (m_Container != null)
					return m_Container.DefaultItemStyle;

				return ItemStyle.ImageAndText;
			}
			set
			{
				// The comparison is against the resolved value. Assigning a value the item already
				// inherits therefore does nothing and stores no local override.
				if (value == this.ItemStyle)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropItemStyle, value);
				this.OnPropertyChanging(e);

				if (e.Cancel)
					return;

				// PropertyChanging handlers may replace the value, so the possibly altered
				// NewValue is what gets stored.
				value = (ItemStyle)e.NewValue;

				// Default is never stored. Removing the entry lets the getter fall back to the
				// command or container again.
				if (value == ItemStyle.Default)
					m_Properties.Remove(PropertyConstants.ItemStyle);
				else
					this.m_Properties.SetValue(PropertyConstants.ItemStyle, value);

				this.OnItemStyleChanged(EventArgs.Empty);
				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropItemStyle, PropertyConstants.ItemStyle));
			}
		}

		/// <summary>
		/// Rejects a command the item does not accept by throwing. The base CanAssignCommand
		/// returns false, so a subclass accepts no command unless it overrides that method.
		/// </summary>
		void INToolItem.OnCommandAssigned(INCommand comm)
		{
			if (!this.CanAssignCommand(comm))
				throw new ArgumentException("The specified command may not be assigned to this item!");

			this.OnCommandAssignedCore(comm);
		}
		/// <summary>
		/// Uses base.Visible because Visible already returns false while the item is overflown. For
		/// an item whose own flag is hidden, the call is ignored and the overflow flag keeps its
		/// value.
		/// </summary>
		void INToolItem.SetOverflown(bool overflown)
		{
			if (!base.Visible)
				return;

			this.SetOverflownCore(overflown);
		}


		/// <summary>
		/// Switches only between Normal and Disabled, and only when CanExecute disagrees with the
		/// current state. Hot and Pressed count as enabled. For example, a Hot item whose command
		/// can execute keeps Hot, and the same item becomes Disabled when CanExecute returns false.
		/// </summary>
		public virtual void UpdateFromCommand()
		{
			if (m_Command == null)
				return;

			bool enabled = m_Command.CanExecute();
			bool hasState = _ItemState != ItemState.Disabled;

			if (enabled == hasState)
				return;

			this.SetItemState(enabled ? ItemState.Normal : ItemState.Disabled);
		}

		#endregion

		#region Internal Properies

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool IsOverflown
		{
			get
			{
				return m_State[NElementStateMasks.m_iStateOverflown];
			}
		}

		#endregion

		#region INToolItem Members

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INToolStrip Strip
		{
			get
			{
				return this.m_Strip;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
		public INCommand Command
		{
			get
			{
				return this.m_Command;
			}
		}

		/// <summary>
		/// A disabled strip disables every item. Otherwise an assigned command's CanExecute decides
		/// and the item's own flag is ignored; that flag is used only when there is no command.
		/// </summary>
		public override bool Enabled
		{
			get
			{
				
				if (this.m_Strip != null && !this.m_Strip.Enabled)
					return false;

				if (this.m_Command != null)
					return this.m_Command.CanExecute();

				return base.Enabled;	
			}
			set
			{
				base.Enabled = value;
			}
		}
		/// <summary>
		/// Without a strip there is nothing to refresh, so the request is dropped.
		/// </summary>
		public virtual void RequestItemUpdate()
		{
			if (this.m_Strip == null)
				return;

			this.m_Strip.UpdateItems(true, true);
		}
		#endregion

		#region Protected Methods

		/// <summary>
		/// Only records the flag. Subclasses can override this to react when layout moves the item
		/// into or out of overflow.
		/// </summary>
		protected virtual void SetOverflownCore(bool overflown)
		{
			m_State[NElementStateMasks.m_iStateOverflown] = overflown;
		}
		protected virtual bool CanAssignCommand(INCommand comm)
		{
			return false;
		}
		/// <summary>
		/// The command also becomes the property source, so ItemStyle, ImageList, TextOrientation,
		/// ImageTextRelation and OverflowVisibility fall back to the command's values. The enabled
		/// state is then synced at once.
		/// </summary>
		protected virtual void OnCommandAssignedCore(INCommand comm)
		{
			this.m_Command = comm;
			this.m_PropertySource = comm;
			this.UpdateFromCommand();
		}

		#endregion

		#region Protected Overrides

		/// <summary>
		/// AutoSizeMask.Both set here is the same default that ShouldSerializeAutoSizeMask treats
		/// as not worth serializing.
		/// </summary>
		protected override  void InitializeDefault()
		{
			base.InitializeDefault();

			this.m_AutoSizeMask = AutoSizeMask.Both;
			this.m_State[NElementStateMasks.m_iStateOverflown] = false;
		}

		#endregion

		#region Public Properties

		/// <summary>
		/// Only the VerticalStack and VerticalFlow layouts give a vertical orientation. Every other
		/// layout, and no container at all, gives Horizontal.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
		public Orientation Orientation
		{
			get
			{
				if (this.m_Container == null)
					return Orientation.Horizontal;

				Orientation orientation = Orientation.Horizontal;
				switch (this.m_Container.ItemLayout)
				{
					case ItemLayout.VerticalStack:
					case ItemLayout.VerticalFlow:
						orientation = Orientation.Vertical;
						break;
				}

				return orientation;
			}
		}

		/// <summary>
		/// Gets/sets the Padding of an element.
		/// </summary>
		public override NPadding Padding
		{
			// An explicitly modified padding wins. Otherwise the strip supplies padding for this
			// particular item, and the item's own unmodified padding is used only when there is no
			// strip.
			get
			{
				if (this._Padding.IsModified)
					return this._Padding;

				if (this.m_Strip != null)
					return this.m_Strip.GetItemPadding(this);

				return this._Padding;
			}
			set
			{
				base.Padding = value;
			}
		}

		/// <summary>
		/// Once a command is the property source, its answer is returned even when that answer is
		/// null or not an ImageList. The strip's ImageList is therefore reached only by items
		/// without a property source.
		/// </summary>
		public override ImageList ImageList
		{
			get
			{
				bool found = false;
				object value = m_Properties.GetValue(PropertyConstants.ImageList, out found);
				
				if (found)
					return (ImageList)value;

				if (this.m_PropertySource != null)
					return this.m_PropertySource.GetProperty(PropertyConstants.ImageList) as ImageList;

				if (this.m_Strip != null)
					return this.m_Strip.ImageList;

				return null;
			}
			set
			{
				if (this.ImageList == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageList, value);
				this.OnPropertyChanging(e);

				if (e.Cancel)
					return;

				// A null value removes the local entry, so the getter resumes inheriting from the
				// command or strip.
				if (e.NewValue == null)
					m_Properties.Remove(PropertyConstants.ImageList);
				else
					this.m_Properties.SetValue(PropertyConstants.ImageList, (ImageList)e.NewValue);

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageList, PropertyConstants.ImageList));
			}
		}

		/// <summary>
		/// An Automatic value from the command means "inherit". VerticalStack gives Vertical90
		/// text, while VerticalFlow stays Horizontal, which differs from Orientation, where both
		/// vertical layouts are vertical.
		/// </summary>
		public override TextOrientation TextOrientation
		{
			get
			{
				bool found = false;
				object value = m_Properties.GetValue(PropertyConstants.TextOrientation, out found);

				if (found)
					return (TextOrientation)value;

				if (this.m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.TextOrientation);
					if (value is TextOrientation)
					{
						TextOrientation bindingOrient = (TextOrientation)value;
						if (bindingOrient != TextOrientation.Automatic)
							return bindingOrient;
					}
				}

				if (this.m_Container == null)
					return TextOrientation.Horizontal;

				TextOrientation result = TextOrientation.Horizontal;
				ItemLayout layout = this.m_Container.ItemLayout;
				if (layout == ItemLayout.VerticalStack)
					result = TextOrientation.Vertical90;

				return result;
			}
			set
			{
				if (this.TextOrientation == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropTextOrientation, value);
				this.OnPropertyChanging(e);

				if (e.Cancel)
					return;

				// Automatic is kept by removing the local entry, not by storing it, so the
				// layout-based default applies again.
				TextOrientation to = (TextOrientation)e.NewValue;
				if (to == TextOrientation.Automatic)
					this.m_Properties.Remove(PropertyConstants.TextOrientation);
				else
					this.m_Properties.SetValue(PropertyConstants.TextOrientation, to);

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropTextOrientation, PropertyConstants.TextOrientation));
			}
		}

		/// <summary>
		/// Follows the same chain as TextOrientation. An Automatic value from the command is passed
		/// over, and VerticalStack places the image above the text.
		/// </summary>
		public override ImageTextRelation ImageTextRelation
		{
			get
			{
				bool found = false;
				object value = m_Properties.GetValue(PropertyConstants.ImageTextRelation, out found);

				if (found)
					return (ImageTextRelation)value;

				if (this.m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ImageTextRelation);
					if (value is ImageTextRelation)
					{
						ImageTextRelation bindingRelation = (ImageTextRelation)value;
						if (bindingRelation != ImageTextRelation.Automatic)
							return bindingRelation;
					}
				}

				if (this.m_Container == null)
					return ImageTextRelation.ImageBeforeText;

				ImageTextRelation result = ImageTextRelation.ImageBeforeText;
				ItemLayout layout = this.m_Container.ItemLayout;
				if (layout == ItemLayout.VerticalStack)
					result = ImageTextRelation.ImageAboveText;

				return result;
			}
			set
			{
				base.ImageTextRelation = value;
			}
		}

        /// <summary>
        /// Gets/sets how the overflow menu, if any should be displayed.
        /// </summary>
        public virtual OverflowVisibility OverflowVisibility
        {
            // Unlike the other properties, the command's value is used as is, even AsNeeded. There
            // is no container or strip step, so the default is AsNeeded.
            get
            {
                bool found = false;
                object value = m_Properties.GetValue(PropertyConstants.OverflowVisibility, out found);

                if (found)
                    return (OverflowVisibility)value;

                if (this.m_PropertySource != null)
                {
                    value = m_PropertySource.GetProperty(PropertyConstants.OverflowVisibility);
                    if (value is OverflowVisibility)
                        return (OverflowVisibility)value;
                }

                return OverflowVisibility.AsNeeded;
            }
            set
            {
                if (this.OverflowVisibility == value)
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropOverflowVisibility, value);
                this.OnPropertyChanging(e);

                if (e.Cancel)
                    return;

                OverflowVisibility val = (OverflowVisibility)e.NewValue;
                // AsNeeded is the default, so it is represented by having no local entry. This
                // pairs with ShouldSerializeOverflowVisibility.
                if (val == OverflowVisibility.AsNeeded)
                    this.m_Properties.Remove(PropertyConstants.OverflowVisibility);
                else
                    this.m_Properties.SetValue(PropertyConstants.OverflowVisibility, val);

                this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropOverflowVisibility, PropertyConstants.OverflowVisibility));
            }
        }
		#endregion

		#region Serialization

        /// <summary>
        /// Tests the resolved value, so a non-default value inherited from the command also counts
        /// as worth serializing.
        /// </summary>
        protected virtual bool ShouldSerializeOverflowVisibility()
        {
            return this.OverflowVisibility != OverflowVisibility.AsNeeded;
        }
        protected override bool ShouldSerializeAutoSizeMask()
		{
			return this.m_AutoSizeMask != AutoSizeMask.Both;
		}

		#endregion

		#region Fields

		/// <summary>
		/// The command is not serialized and is set only through OnCommandAssignedCore. The strip
		/// and container are reference fields that UpdateReferences rebuilds.
		/// </summary>
		[NonSerialized]
		internal INCommand m_Command;
		[NonSerialized, NReferenceField]
		internal INToolStrip m_Strip;
		[NonSerialized, NReferenceField]
		internal INToolItemContainer m_Container;
		#endregion 
	}
		/// <summary>
	/// A class representing a symple state button.
	/// </summary>
	public class NButtonItem : NToolItem
	{
        #region Constructors

        public NButtonItem() 
		{	
		}

		#endregion

        #region Public Properties

        /// <summary>
        /// When a button command is assigned, its checked state is the one read and written, so
        /// items sharing that command share one check state. The forwarding path returns without
        /// touching the local flag or the visual state. Without a command, the flag is stored and
        /// the theme state id is recomputed so the checked look shows at once.
        /// </summary>
        public virtual bool Checked
        {
            get 
            { 
                NButtonCommand bc = this.m_Command as NButtonCommand;
                if (bc != null)
                    return bc.m_bChecked;

                return m_State[NElementStateMasks.m_iStateChecked]; 
            }
            set
            {
                if (this.Checked == value)
                    return;

                NButtonCommand bc = this.m_Command as NButtonCommand;
                if (bc != null)
                {
                    bc.Checked = value;
                    return;
                }

                m_State[NElementStateMasks.m_iStateChecked] = value;
                this.SetState(this.StateIdFromItemState(this._ItemState));
            }
        }
        /// <summary>
        /// With a button command assigned, the command's AutoCheck is reported and the setter
        /// changes nothing.
        /// </summary>
        public virtual bool AutoCheck
        { 
            get
            { 
                NButtonCommand bc = this.m_Command as NButtonCommand;
                if (bc != null)
                    return bc.m_bAutoCheck;

                return m_State[NElementStateMasks.m_iStateAutoCheck]; 
            }
            set 
            {
                // This compares against the local flag, not the getter, so it may differ from what
                // the getter reports while a command is assigned.
                if (m_State[NElementStateMasks.m_iStateAutoCheck] == value)
                    return;

                NButtonCommand bc = this.m_Command as NButtonCommand;
                if (bc != null)
                    return;

                m_State[NElementStateMasks.m_iStateAutoCheck] = value; 
            }
        }

        #endregion

		#region Protected Overrides

		/// <summary>
		/// Clears both check flags and seeds the theme lookup triple with the button class, normal
		/// part and normal state.
		/// </summary>
		protected override  void InitializeDefault()
		{
			base.InitializeDefault();

			m_State[NElementStateMasks.m_iStateAutoCheck] = false;
            m_State[NElementStateMasks.m_iStateChecked] = false;

            this.m_PartStateInfo.ClassId = (int)ClassId.Button;
			this.m_PartStateInfo.PartId  = (int)ButtonParts.Normal;
			this.m_PartStateInfo.StateId = (int)ButtonStateId.Normal;
		}
        /// <summary>
        /// Toggles Checked only for the action button, only when AutoCheck is on, and only if the
        /// release point is still over the item. Releasing the button outside the item leaves the
        /// check state unchanged.
        /// </summary>
        protected override void ProcessMouseUp(NMouseEventArgs e)
        {
            base.ProcessMouseUp (e);

            if (e.NativeArgs.Button != this.ActionButton)
                return;

            if (!this.AutoCheck)
                return;

            Point pt = new Point(e.NativeArgs.X, e.NativeArgs.Y);
			if (!this.HitTest(pt, NHitTestContext.Default))
				return;

            this.Checked = !this.Checked;
        }
        /// <summary>
        /// The command's OnItemClick runs before base.OnClick.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
			NButtonCommand button = this.m_Command as NButtonCommand;
			if (button != null)
				button.OnItemClick(this, e);

            base.OnClick(e);
        }
		/// <summary>
		/// Only NButtonCommand instances may be assigned; any other command makes OnCommandAssigned
		/// throw.
		/// </summary>
		protected override bool CanAssignCommand(INCommand comm)
		{
			return comm is NButtonCommand;
		}
		/// <summary>
		/// Checked changes only the Normal and Hot mappings. For example, Hot while checked gives
		/// CheckedHot (4), while Pressed and Disabled ignore the check. A state without a case
		/// returns -1.
		/// </summary>
		protected override int StateIdFromItemState(ItemState state)
		{
			int result = -1;
			bool _checked = this.Checked;

			switch (state)
			{
				case ItemState.Disabled:
					result = (int)ButtonStates.Disabled;
					break;

				case ItemState.Normal:
					result = _checked ? (int)ButtonStates.Checked : (int)ButtonStates.Normal;
					break;

				case ItemState.Hot:
					result = _checked ? (int)ButtonStates.CheckedHot: (int)ButtonStates.Hot;
					break;

				case ItemState.Pressed:
					result = (int)ButtonStates.Pressed;
					break;
			}
			return result;
		}
		#endregion
    }

	/// <summary>
	/// An enumeration specifying the parts in button element.
	/// </summary>
	public enum ButtonParts
	{
		/// <summary>
		/// a normal button part.
		/// </summary>
		Normal = 3
	}

	/// <summary>
	/// An enumeration specifying the states of the button element.
	/// </summary>
	public enum ButtonStates
	{
		/// <summary>
		/// A normal button state.
		/// </summary>
		Normal = 0,

		/// <summary>
		/// A hot button state.
		/// </summary>
		Hot = 1,

		/// <summary>
		/// A pressed button state.
		/// </summary>
		Pressed = 2,

		/// <summary>
		/// A checked button state.
		/// </summary>
		Checked = 3,

		/// <summary>
		/// A hot & checked button state.
		/// </summary>
		CheckedHot = 4,

		/// <summary>
		/// A disabled button state.
		/// </summary>
		Disabled = 5
	}

	/// <summary>
	/// Represents a simple, presentation only, button element.
	/// </summary>
	public class NButtonElement : NButtonBaseElement
	{
		#region Constructors

		public NButtonElement() 
		{	
		}

		#endregion
	}

	/// <summary>
	/// The base class for GDI buttons.
	/// </summary>
	public abstract class NButtonBaseElement : NUIItem
	{
		#region Constructors

		public NButtonBaseElement() 
		{	
		}
		#endregion
	}
	/// <summary>
	/// A static class providing access to a set of commonly used 
	/// drawing resources.
	/// </summary>
	public sealed class NGdiCache
	{
		#region Constructor

		private NGdiCache()
		{
		}

		/// <summary>
		/// Runs once, before the first use of any static member. It creates the render surface and
		/// its device, builds the gradient presets, and then calls Initialize, which needs Device
		/// to exist already. Each Blend pairs four positions with four factors. A position repeated
		/// twice, as 0.45 is in the first two, makes the gradient change abruptly at that point.
		/// </summary>
		static NGdiCache()
		{
			RenderSurface = new NAbstractGdiRenderSurface();
			Device = (NGdiDevice)RenderSurface.Device;
		
			VistaBlend = new System.Drawing.Drawing2D.Blend();
			VistaBlend.Positions = new float[] {0, 0.45f, 0.45f, 1};
			VistaBlend.Factors = new float[] {0, 0.5f, 1, 0.05f};

			AeroBlend = new System.Drawing.Drawing2D.Blend();
			AeroBlend.Positions = new float[] {0, 0.45f, 0.45f, 1};
			AeroBlend.Factors = new float[] {0.15f, 0.75f, 1, 1};

			TubeBlend = new System.Drawing.Drawing2D.Blend();
			TubeBlend.Positions = new float[] {0, 0.3f, 0.7f, 1};
			TubeBlend.Factors = new float[] {0.2f, 1, 1, 0.2f};

			GlassBlend = new System.Drawing.Drawing2D.Blend();
			GlassBlend.Positions = new float[] {0, 0.4f, 0.8f, 1};
			GlassBlend.Factors = new float[] {0f, 0f, 0.5f, 1f};

			GlassBlendTop = new System.Drawing.Drawing2D.Blend();
			GlassBlendTop.Positions = new float[] {0, 0.4f, 0.8f, 1};
			GlassBlendTop.Factors = new float[] {0f, 0f, 0.3f, 1f};

			Initialize();
		}

		#endregion

		#region Internal Methods

		/// <summary>
		/// The flag is set only after every resource is built. A repeat call is a no-op, and a call
		/// that throws partway leaves the flag false so a later call rebuilds everything.
		/// </summary>
		internal static void Initialize()
		{
			if (s_Initialized)
				return;

			Device.StringFormatStyle = new NStringFormatStyle();

			// Shared GDI objects init
			SharedBrush = new SolidBrush(Color.Black);
			SharedPen = new Pen(Color.Black);

			// Setup the image attributes for drawing translucent images
			ImageAttributes = new ImageAttributes();

			// Create the generic string formats
			GenericDefaultStringFormat = StringFormat.GenericDefault;
			GenericTypographicStringFormat = StringFormat.GenericTypographic;

			// Create the default text-measurement string format
			MeasurementStringFormat = new StringFormat();
			MeasurementStringFormat.Alignment = StringAlignment.Center;
			MeasurementStringFormat.LineAlignment = StringAlignment.Center;
			// Trailing spaces are counted, so measured widths include them instead of dropping
			// them.
			MeasurementStringFormat.FormatFlags |= StringFormatFlags.MeasureTrailingSpaces;

			// Create the Graphics object used for measurements
			Bitmap bitmap = new Bitmap(1, 1, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			MeasurementGraphics = Graphics.FromImage(bitmap);

			// Initialize patterned brushes
			InitializePatternedBrushes();

			s_Initialized = true;
		}

		/// <summary>
		/// Builds an 8x8 checkerboard. The pattern flips after every pixel, giving W,B,W,B,W,B,W,B
		/// along row 0. After 8 flips it is back at its start, so the extra flip after each row
		/// makes row 1 begin with black and offsets alternate rows.
		/// </summary>
		internal static void InitializePatternedBrushes()
		{
			// Create a halftone brush
			Bitmap bmp = new Bitmap(8, 8, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			Color c1 = Color.FromArgb(255, 255, 255, 255);
			Color c2 = Color.FromArgb(255, 0, 0, 0);

			bool pattern = true;
			for (int i = 0; i < 8; i++)
			{
				for (int j = 0; j < 8; j++)
				{
					bmp.SetPixel(i, j, pattern ? c1 : c2);
					pattern = !pattern;
				}
				pattern = !pattern;
			}

			IntPtr hPattern = bmp.GetHbitmap();
	
			// For BS_PATTERN, the LOGBRUSH lbHatch member carries the handle of the pattern bitmap
			// rather than a hatch style.
			NGdi32.LOGBRUSH logbrush = new NGdi32.LOGBRUSH();
			logbrush.lbStyle = NGdi32.BS_PATTERN;
			logbrush.lbHatch = (uint)(int)hPattern;

			HalfToneBrush = NGdi32.CreateBrushIndirect(ref logbrush);
			NGdi32.DeleteObject(hPattern);
		}

		#endregion

		#region Fields

		/// <summary>
		/// A shared solid brush.
		/// </summary>
		public static SolidBrush SharedBrush;

		/// <summary>
		/// A shared pen.
		/// </summary>
		public static Pen SharedPen;

		/// <summary>
		/// Image attributes used for drawing images with translucent colors.
		/// </summary>
		public static ImageAttributes ImageAttributes;

		/// <summary>
		/// A color matrix used for drawing translucent images.
		/// </summary>
		public static ColorMatrix AlphaMatrix;

		/// <summary>
		/// The default generic string format.
		/// </summary>
		public static StringFormat GenericDefaultStringFormat;

		/// <summary>
		/// The typographic string format.
		/// </summary>
		public static StringFormat GenericTypographicStringFormat;

		/// <summary>
		/// The string format used for measuring text.
		/// </summary>
		public static StringFormat MeasurementStringFormat;

		/// <summary>
		/// A shared string format.
		/// </summary>
		public static StringFormat SharedStringFormat;

		/// <summary>
		/// Graphics object to use for measuring.
		/// </summary>
		public static Graphics MeasurementGraphics;

		/// <summary>
		/// The halftone brush.
		/// </summary>
		public static IntPtr HalfToneBrush;

		public static readonly NAbstractGdiRenderSurface RenderSurface;
		public static readonly NGdiDevice Device;
		public static readonly System.Drawing.Drawing2D.Blend VistaBlend;
		public static readonly System.Drawing.Drawing2D.Blend AeroBlend;
		public static readonly System.Drawing.Drawing2D.Blend TubeBlend;
		public static readonly System.Drawing.Drawing2D.Blend GlassBlend; 
		public static readonly System.Drawing.Drawing2D.Blend GlassBlendTop; 
		private static bool s_Initialized;
		#endregion
	}
	/// <summary>
	/// Identifies a themed drawing element by class, part and state ids. NButtonItem fills these
	/// from ClassId.Button, ButtonParts and the ids it maps from ButtonStates.
	/// </summary>
	public struct NPartStateInfo
	{
		#region Overrides
		/// <summary>
		/// Equality is the field-by-field comparison of the == operator. GetHashCode uses the
		/// default ValueType hashing rather than combining the three fields itself.
		/// </summary>
		public override bool Equals(object obj)
		{
			if (obj is NPartStateInfo)
				return this == (NPartStateInfo)obj;

			return false;
		}
		public override int GetHashCode()
		{
			return base.GetHashCode ();
		}
		
		#endregion

		#region Overloaded Operators
		
		public static bool operator == (NPartStateInfo info1, NPartStateInfo info2)
		{
			return
				info1.ClassId == info2.ClassId &&
				info1.PartId  == info2.PartId  &&
				info1.StateId == info2.StateId;
		}

		/// <summary>
		/// This is the exact negation of ==: any one differing id makes two infos unequal.
		/// </summary>
		public static bool operator != (NPartStateInfo info1, NPartStateInfo info2)
		{
			return
				info1.ClassId != info2.ClassId ||
				info1.PartId  != info2.PartId  ||
				info1.StateId != info2.StateId;
		}

		#endregion

		#region Constructor

		public NPartStateInfo(int classId, int partId, int stateId)
		{
			this.ClassId = classId;
			this.PartId  = partId;
			this.StateId = stateId;
		}

		#endregion

		#region Fields

		/// <summary>
		/// Uses -1 for all three ids, the same value StateIdFromItemState returns for a state it
		/// does not map.
		/// </summary>
		static public NPartStateInfo Empty = new NPartStateInfo(-1, -1, -1);

		public int ClassId;
		public int PartId;
		public int StateId;

		#endregion
	}
}
