/*
 * Keeps the tool items created for a command and pushes the command's state and display settings
 * out to them. CreateItem asks the hook CreateItemCore for an item, records it in m_arrItems and
 * tells the item its command; later updates walk that list. Display properties live sparsely in
 * m_Properties: each setter compares with the current effective value and lets OnPropertyChanging
 * cancel or replace it. It then removes the entry when the result equals the getter's default, or
 * stores it otherwise, and calls OnPropertyChanged. That call makes every distinct strip hosting
 * an item remeasure and repaint, while Enabled changes call UpdateFromCommand on each item.
 */
using System.Collections;
using System.Windows.Forms;
using System.Drawing;
using Nevron.GraphicsCore;
namespace Nevron.UI {
	public abstract class NVisualCommand : NCommand, INVisualCommand {
		
		/// <summary>
		/// NCommand's constructor has already called InitializeDefault, which created a list; this
		/// body runs afterwards and assigns another empty list, so anything put into m_arrItems
		/// from inside InitializeDefault does not survive construction.
		/// </summary>
		public NVisualCommand() {
			this.m_arrItems = new ArrayList();
		}
		/// <summary>
		/// Builds a fresh typed array from the list on each call, so callers cannot add or remove
		/// items through it and every read allocates.
		/// </summary>
		public INToolItem[] Items {
			get {
				return (INToolItem[])this.m_arrItems.ToArray(typeof(INToolItem));
			}
		}
		public INToolItem CreateItem() {
			
			// When CreateItemCore yields null, as the base hook does, nothing is recorded and null
			// is returned; only overriding subclasses, such as one returning NButtonItem, produce
			// items.
			INToolItem item = this.CreateItemCore();

			if (item != null) 
			{
				// The item is listed before OnCommandAssigned runs, so a callback that reads Items
				// or looks for parent strips already finds it.
				this.m_arrItems.Add(item);
				item.OnCommandAssigned(this);
			}

			return item;
		}
		public override void OnAttributePropertyChanged(string attributeFullName, string propertyName) {
			base.OnAttributePropertyChanged(attributeFullName, propertyName);

			// Count is read once here and in the similar loops below. Entries that are not
			// NToolItem are skipped by the as cast, and each NToolItem recomputes its bounds after
			// the attribute change.
			int count = m_arrItems.Count;
			NToolItem thisItem;
			for (int i = 0; i < count; i++)
			{
				thisItem = m_arrItems[i] as NToolItem;
				if (thisItem != null)
				{
					thisItem.UpdateBounds();
				}
			}
		}
		/// <summary>
		/// Calls Invalidate on each NToolItem; unlike RequestItemUpdate it goes to the items
		/// themselves rather than to their strips.
		/// </summary>
		public virtual void InvalidateCommands() {
			int count = m_arrItems.Count;
			NToolItem thisItem;
			for (int i = 0; i < count; i ++)
			{
				thisItem = m_arrItems[i] as NToolItem;
				if (thisItem != null)
				{
					thisItem.Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Refreshes the part state of each NToolItem; NButtonCommand calls this whenever Checked
		/// changes.
		/// </summary>
		public virtual void UpdateCommandsState() {
			int count = m_arrItems.Count;
			NToolItem thisItem;
			for (int i = 0; i < count; i ++)
			{
				thisItem = m_arrItems[i] as NToolItem;
				if (thisItem != null)
				{
					thisItem.UpdatePartStateInfo();
				}
			}
		}
		/// <summary>
		/// Unlike the loops above, this casts every entry to INToolItem directly, so
		/// implementations that are not NToolItem also get UpdateFromCommand; this is the path
		/// taken when Enabled changes.
		/// </summary>
		public virtual void UpdateItems() {
			int count = m_arrItems.Count;
			for (int i = 0; i < count; i ++)
			{
				INToolItem thisItem = (INToolItem)m_arrItems[i];
				if (thisItem != null)
				{
					thisItem.UpdateFromCommand();
				}		
			}
		}
		/// <summary>
		/// Items of this command sharing a strip cause one strip update, not one per item: with
		/// three items spread over two strips, UpdateItems runs twice. The whole strip list is
		/// built before any strip reacts.
		/// </summary>
		public virtual void RequestItemUpdate(bool measure, bool invalidate) {
			ArrayList strips = new ArrayList();
			this.GetParentStrips(strips);

			int count = strips.Count;
			INToolStrip strip;
			for (int i = 0; i < count; i ++)
			{
				strip = (INToolStrip)strips[i];
				// measure and invalidate are passed through unchanged; OnPropertyChanged asks for
				// both.
				strip.UpdateItems(measure, invalidate);
			}
		}
		protected virtual INToolItem CreateItemCore() {
			return null;
		}
		/// <summary>
		/// Runs from the NCommand constructor, before NVisualCommand's constructor body and after
		/// base defaults such as Enabled being true.
		/// </summary>
		protected override void InitializeDefault() {
			base.InitializeDefault();
			
            m_arrItems = new ArrayList();
            m_strImageKey = null;
		}
		/// <summary>
		/// After the base hook, Enabled changes reach items through UpdateFromCommand rather than
		/// through the strip-wide update used for property changes.
		/// </summary>
		protected override void OnEnabledChanged(System.EventArgs e) {
			base.OnEnabledChanged(e);

			this.UpdateItems();

		}
		/// <summary>
		/// Every change reported through OnPropertyChanged, including Name from NCommand,
		/// remeasures and invalidates all hosting strips.
		/// </summary>
		protected override void OnPropertyChanged(NPropertyChangedEventArgs e) {
			base.OnPropertyChanged (e);

			this.RequestItemUpdate(true, true);
		}
		/// <summary>
		/// Appends into the caller's list, skipping items with no strip and strips already present,
		/// including ones the caller put there. Contains is a linear scan, so the cost grows with
		/// items times strips.
		/// </summary>
		internal void GetParentStrips(ArrayList strips) {
			int count = m_arrItems.Count;
			INToolItem item;
			INToolStrip strip;
			for (int i = 0; i < count; i ++)
			{
				item = (INToolItem)m_arrItems[i];
				// An item not yet placed on a strip adds nothing.
				strip = item.Strip;
				if ((strip != null) && !strips.Contains(strip))
					strips.Add(strip);
			}
		}
		//Properties
		public virtual Image Image {
			get {
				bool has;
				// The setter removes the key for null rather than storing it, so an absent key
				// reads as no image.
				object val = m_Properties.GetValue(PropertyConstants.Image, out has);

				if (has) {
					return (Image)val;
				}

				return null;
			}
			set {
				// Compares with the getter's result; Image does not overload ==, so this is a
				// reference check, and a different Image instance goes on to the changing
				// notification even if it shows the same picture.
				if (this.Image == value) {
					return;
				}

				// Same pattern in every setter below: an OnPropertyChanging handler may set Cancel
				// to abort with no store change and no changed notification, or replace NewValue,
				// and the replacement is what gets stored or cleared.
				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImage, value);
				this.OnPropertyChanging(e);				
				if (e.Cancel) {
					return;
				}

				if (e.NewValue == null)
				{
					m_Properties.Remove(PropertyConstants.Image);
				}
				else
				{
					m_Properties.SetValue(PropertyConstants.Image, (Image)e.NewValue);
				}

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImage, PropertyConstants.Image));
			}
		}
        public virtual int ImageIndex {
            get {
                bool has;
                // -1 means no index: the getter returns it for a missing key and the setter
                // removes the key when the final value is -1, so setting 5 and then -1 leaves no
                // entry.
                object val = m_Properties.GetValue(PropertyConstants.ImageIndex, out has);

                if (has)
                    return (int)val;

                return -1;
            }
            set {
                if (ImageIndex == value)
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageIndex, value);
                OnPropertyChanging(e);				
                if (e.Cancel)
                    return;

                int newVal = (int)e.NewValue;
                if (newVal == -1)
                    m_Properties.Remove(PropertyConstants.ImageIndex);
                else
                    m_Properties.SetValue(PropertyConstants.ImageIndex, newVal);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageIndex, PropertyConstants.ImageIndex));
            }
        }
		public virtual int ImageTextSpacing {
			get {
				bool has;
				object val = m_Properties.GetValue(PropertyConstants.ImageTextSpacing, out has);

				if (has) {
					return (int)val;
				}

				// 4 is the default gap. Example: setting 6 stores 6; setting 4 afterwards removes
				// the entry, and the getter again returns 4 from this fallback.
				return 4;
			}
			set {
				if (this.ImageTextSpacing == value) {
					return;
				}

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageTextSpacing, value);
				this.OnPropertyChanging(e);				
				if (e.Cancel) {
					return;
				}

				// The default check uses the final e.NewValue, so a handler that swaps 6 for 4
				// causes removal instead of storage.
				int newVal = (int)e.NewValue;
				if (newVal == 4) {
					m_Properties.Remove(PropertyConstants.ImageTextSpacing);
				}
				else {
					m_Properties.SetValue(PropertyConstants.ImageTextSpacing, newVal);
				}

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageTextSpacing, PropertyConstants.ImageTextSpacing));
			}
		}
        public virtual ImageList ImageList {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.ImageList, out has);

                if (has) 
                    return (ImageList)val;

                return null;
            }
            set {
                // Null removes the entry, so clearing the list and never having set one read back
                // the same.
                if (ImageList == value) 
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageList, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                if (e.NewValue == null) 
                    m_Properties.Remove(PropertyConstants.ImageList);
                else
                    m_Properties.SetValue(PropertyConstants.ImageList, (ImageList)e.NewValue);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageList, PropertyConstants.ImageList));
            }
        }
        public virtual Size ImageSize {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.ImageSize, out has);

                if (has) 
                    return (Size)val;

                // NUIItem.DefaultImageSize is both the fallback and the value whose assignment
                // removes the entry; Size compares by width and height, so any new Size equal to
                // it also clears the key.
                return NUIItem.DefaultImageSize;
            }
            set {
                if (ImageSize == value) 
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageSize, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                Size newVal = (Size)e.NewValue;
                if (newVal == NUIItem.DefaultImageSize)
                    m_Properties.Remove(PropertyConstants.ImageSize);
                else
                    m_Properties.SetValue(PropertyConstants.ImageSize, newVal);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageSize, PropertyConstants.ImageSize));
            }
        }
        public virtual Rectangle SourceRect {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.ImageSourceRect, out has);

                if (has) 
                    return (Rectangle)val;

                // Rectangle.Empty marks no source rectangle; assigning any rectangle equal to it,
                // such as new Rectangle(0, 0, 0, 0), removes the entry.
                return Rectangle.Empty;
            }
            set {
                if (SourceRect == value) 
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropSourceRect, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                Rectangle newVal = (Rectangle)e.NewValue;
                if (newVal == Rectangle.Empty)
                    m_Properties.Remove(PropertyConstants.ImageSourceRect);
                else
                    m_Properties.SetValue(PropertyConstants.ImageSourceRect, newVal);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropSourceRect, PropertyConstants.ImageSourceRect));
            }
        }
        public virtual NGdiTextFormat GdiTextFormat {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.GdiTextFormat, out has);

                if (has)
                    return (NGdiTextFormat)val;

                // NGdiTextFormat.Default is both the fallback and the value that clears the stored
                // entry.
                return NGdiTextFormat.Default;
            }
            set {
                if (GdiTextFormat == value) 
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropGdiTextFormat, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                NGdiTextFormat newVal = (NGdiTextFormat)e.NewValue;
                if (newVal == NGdiTextFormat.Default)
                    m_Properties.Remove(PropertyConstants.GdiTextFormat);
                else
                    m_Properties.SetValue(PropertyConstants.GdiTextFormat, newVal);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropGdiTextFormat, PropertyConstants.GdiTextFormat));
            }
        }
        public virtual NGdiPlusTextFormat GdiPlusTextFormat {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.GdiPlusTextFormat, out has);

                if (has)
                    return (NGdiPlusTextFormat)val;

                // Same scheme, with NGdiPlusTextFormat.Empty as the default.
                return NGdiPlusTextFormat.Empty;
            }
            set {
                if (GdiPlusTextFormat == value) 
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropGdiPlusTextFormat, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                NGdiPlusTextFormat newVal = (NGdiPlusTextFormat)e.NewValue;
                if (newVal == NGdiPlusTextFormat.Empty)
                    m_Properties.Remove(PropertyConstants.GdiPlusTextFormat);
                else
                    m_Properties.SetValue(PropertyConstants.GdiPlusTextFormat, newVal);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropGdiPlusTextFormat, PropertyConstants.GdiPlusTextFormat));
            }
        }
        public virtual float Alpha {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.ImageAlpha, out has);

                if (has)
                    return (float)val;

                // The fallback is 1, but the setter clears the entry for -1, not 1. Setting 0.5
                // then -1 removes it and reads 1, while setting 0.5 then 1 stores 1 as an explicit
                // entry. Setting 1 with no entry returns early, because the getter already reports
                // 1.
                return 1f;
            }
            set {
                if (Alpha == value) 
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropAlpha, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                float newVal = (float)e.NewValue;
                if (newVal == -1f)
                    m_Properties.Remove(PropertyConstants.ImageAlpha);
                else
                    m_Properties.SetValue(PropertyConstants.ImageAlpha, newVal);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropAlpha, PropertyConstants.ImageAlpha));
            }
        }
        public virtual bool GrayScale {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.ImageGrayScale, out has);

                // A missing entry reads as false and the setter removes the entry for false, so
                // the setter only ever stores true.
                return has && (bool)val;
            }
            set {
                if (GrayScale == value) 
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropGrayScale, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                bool newVal = (bool)e.NewValue;
                if (!newVal)
                    m_Properties.Remove(PropertyConstants.ImageGrayScale);
                else
                    m_Properties.SetValue(PropertyConstants.ImageGrayScale, newVal);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropGrayScale, PropertyConstants.ImageGrayScale));
            }
        }
        public virtual System.Drawing.Drawing2D.WrapMode WrapMode {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.ImageWrapMode, out has);

                if (has) 
                    return (System.Drawing.Drawing2D.WrapMode)val;

                // Clamp is the default wrap mode and clears the entry when assigned.
                return System.Drawing.Drawing2D.WrapMode.Clamp;
            }
            set {
                if (WrapMode == value)
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropWrapMode, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                System.Drawing.Drawing2D.WrapMode newVal = (System.Drawing.Drawing2D.WrapMode)e.NewValue;
                if (newVal == System.Drawing.Drawing2D.WrapMode.Clamp)
                    m_Properties.Remove(PropertyConstants.ImageWrapMode);
                else
                    m_Properties.SetValue(PropertyConstants.ImageWrapMode, newVal);
                
                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropWrapMode, PropertyConstants.ImageWrapMode));
            }
        }
        public virtual ContentAlignment ImageAlign {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.ImageAlign, out has);

                if (has) 
                    return (ContentAlignment)val;

                // ImageAlign, TextAlign and ContentAlign all default to MiddleCenter, and
                // assigning MiddleCenter removes their entries.
                return ContentAlignment.MiddleCenter;
            }
            set {
                if (ImageAlign == value)
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageAlign, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                ContentAlignment newVal = (ContentAlignment)e.NewValue;
                if (newVal == ContentAlignment.MiddleCenter)
                    m_Properties.Remove(PropertyConstants.ImageAlign);
                else
                    m_Properties.SetValue(PropertyConstants.ImageAlign, newVal);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageAlign, PropertyConstants.ImageAlign));
            }
        }
		public virtual TextOrientation TextOrientation {
			get {
				bool has;
				object val = m_Properties.GetValue(PropertyConstants.TextOrientation, out has);

				if (has) {
					return (TextOrientation)val;
				}

				// Horizontal is the default orientation and clears the entry when assigned.
				return TextOrientation.Horizontal;
			}
			set {
				if (this.TextOrientation == value) {
					return;
				}

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropTextOrientation, value);
				this.OnPropertyChanging(e);				
				if (e.Cancel) {
					return;
				}

				TextOrientation newVal = (TextOrientation)e.NewValue;
				if (newVal == TextOrientation.Horizontal) {
					m_Properties.Remove(PropertyConstants.TextOrientation);
				}
				else {
					m_Properties.SetValue(PropertyConstants.TextOrientation, newVal);
				}

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropTextOrientation, PropertyConstants.TextOrientation));
			}
		}
        public virtual string Text {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.Text, out has);

                if (has) 
                    return (string)val;

                // Null means no text; an empty string differs from null under string ==, so it is
                // stored as its own entry and reads back as an empty string rather than null.
                return null;
            }
            set {
                if (Text == value)
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropText, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                if (e.NewValue == null)
                    m_Properties.Remove(PropertyConstants.Text);
                else
                    m_Properties.SetValue(PropertyConstants.Text, (string)e.NewValue);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropText, PropertyConstants.Text));
            }
        }
        public virtual ContentAlignment TextAlign {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.TextAlign, out has);

                if (has) 
                    return (ContentAlignment)val;

                return ContentAlignment.MiddleCenter;
            }
            set {
                if (TextAlign == value)
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropTextAlign, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                ContentAlignment newVal = (ContentAlignment)e.NewValue;
                if (newVal == ContentAlignment.MiddleCenter)
                    m_Properties.Remove(PropertyConstants.TextAlign);
                else
                    m_Properties.SetValue(PropertyConstants.TextAlign, newVal);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropTextAlign, PropertyConstants.TextAlign));
            }
        }
        public virtual ContentAlignment ContentAlign {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.ContentAlign, out has);

                if (has) 
                    return (ContentAlignment)val;

                return ContentAlignment.MiddleCenter;
            }
            set {
                if (ContentAlign == value)
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropContentAlign, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                ContentAlignment newVal = (ContentAlignment)e.NewValue;
                if (newVal == ContentAlignment.MiddleCenter)
                    m_Properties.Remove(PropertyConstants.ContentAlign);
                else
                    m_Properties.SetValue(PropertyConstants.ContentAlign, newVal);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropContentAlign, PropertyConstants.ContentAlign));
            }
        }
		public virtual ImageTextRelation ImageTextRelation {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.ImageTextRelation, out has);

                if (has) 
                    return (ImageTextRelation)val;

                // ImageBeforeText is the default and clears the entry when assigned.
                return ImageTextRelation.ImageBeforeText;
            }
            set {
                if (this.ImageTextRelation == value)
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageTextRelation, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

				ImageTextRelation newVal = (ImageTextRelation)e.NewValue;
				if (newVal == ImageTextRelation.ImageBeforeText) {
                    m_Properties.Remove(PropertyConstants.ImageTextRelation);
                }
                else {
                    m_Properties.SetValue(PropertyConstants.ImageTextRelation, newVal);
                }

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageTextRelation, PropertyConstants.ImageTextRelation));
            }
        }
        public virtual Font Font {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.Font, out has);

                if (has) 
                    return (Font)val;

                // With no stored font this reads Control.DefaultFont. Fonts are compared by
                // reference, so assigning Control.DefaultFont while nothing is stored returns
                // early, and assigning null removes the entry so the getter falls back again.
                return Control.DefaultFont;
            }
            set {
                if (this.Font == value)
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropFont, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                Font newVal = (Font)e.NewValue;
                if (newVal == null)
                    m_Properties.Remove(PropertyConstants.Font);
                else
                    m_Properties.SetValue(PropertyConstants.Font, newVal);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropFont, PropertyConstants.Font));
            }
        }
        public virtual TextRenderMode TextRenderMode {
            get {
                bool has;
                object val = m_Properties.GetValue(PropertyConstants.TextRenderMode, out has);

                if (has) 
                    return (TextRenderMode)val;

                // Gdi is the default render mode and clears the entry when assigned.
                return TextRenderMode.Gdi;
            }
            set {
                if (this.TextRenderMode == value)
                    return;

                NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropTextRenderMode, value);
                OnPropertyChanging(e);				
                if (e.Cancel) 
                    return;

                TextRenderMode newVal = (TextRenderMode)e.NewValue;
                if (newVal == Nevron.UI.TextRenderMode.Gdi)
                    m_Properties.Remove(PropertyConstants.TextRenderMode);
                else
                    m_Properties.SetValue(PropertyConstants.TextRenderMode, newVal);

                OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropTextRenderMode, PropertyConstants.TextRenderMode));
            }
        }
		public virtual ItemStyle ItemStyle {
			get {
				bool has;
				object val = m_Properties.GetValue(PropertyConstants.ItemStyle, out has);

				if (has) {
					return (ItemStyle)val;
				}

				// ItemStyle.Default is both the fallback and the value that clears the entry.
				return ItemStyle.Default;
			}
			set {
				if (value == this.ItemStyle) {
					return;
				}

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropItemStyle, value);
				this.OnPropertyChanging(e);				
				if (e.Cancel) {
					return;
				}

				// The parameter is reassigned with the handler's result, so from here on it holds
				// the value to store, not the one the caller passed.
				value = (ItemStyle)e.NewValue;
				if (value == ItemStyle.Default) {
					m_Properties.Remove(PropertyConstants.ItemStyle);
				}
				else {
					m_Properties.SetValue(PropertyConstants.ItemStyle, value);
				}

				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropItemStyle, PropertyConstants.ItemStyle));
			}
		}
		/// <summary>
		/// Items produced through CreateItem, in creation order; the update loops read it by index.
		/// </summary>
		internal ArrayList m_arrItems;
        internal string m_strImageKey;
    }
}
