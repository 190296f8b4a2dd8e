/*
 * Defines a UI item that shows an image, text or both. It resolves each appearance setting through
 * a lookup chain: a value stored locally in m_Properties, then the m_PropertySource fallback, then
 * a built-in default; Font and the colors ask the host before the default. Each stored property's
 * setter compares against the effective value and raises a cancellable OnPropertyChanging whose
 * handler may replace the value. It then stores the value, or removes the local entry when the
 * value matches that property's removal default, and raises OnPropertyChanged. Measure computes a
 * preferred size from the text and image sizes, GetRenderCache has a layout object fill
 * m_RenderCache, and PaintContent draws from that cache through RenderImage and RenderText.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Text;
using System.Windows.Forms;

namespace Nevron.UI
{
	#region NUIItem
	/// <summary>
	/// An image-and-text item whose properties live sparsely in m_Properties. Only values that
	/// differ from a property's removal default take up an entry, and most ShouldSerialize methods
	/// test just for that entry.
	/// </summary>
	public class NUIItem : NUIItemBase, INUIItem
	{
		#region INUIItem Implementation
		/// <summary>
		/// Explicit INUIItem member, so callers inside the class (see LayoutHelper) must cast to
		/// INUIItem to reach it.
		/// </summary>
		void INUIItem.SetSizeDirty(bool value)
		{
			// Layout is requested only when the preferred-size-dirty flag actually flips, so
			// repeated calls with the same value cost nothing.
			if (m_State[NElementStateMasks.m_iStatePrefferedSizeDirty] != value)
			{
				m_State[NElementStateMasks.m_iStatePrefferedSizeDirty] = value;

				RequestLayout();
			}
		}
		#endregion

		#region Properties
		#region Style Related
		/// <summary>
		/// Gets or sets the style of the item.
		/// </summary>
		[Description("Gets or sets the style of the item.")]
		public virtual ItemStyle ItemStyle
		{
			get
			{
				bool bHasValue = false;
				// GetValue reports through bHasValue whether a local entry exists; a missing entry
				// returns no usable value, so the flag and not the returned object decides the
				// branch.
				object value = m_Properties.GetValue(PropertyConstants.ItemStyle, out bHasValue);
				if (bHasValue)
				{
					return (ItemStyle)value;
				}

				// Without a local entry the property source is asked next, so several items can
				// share settings through one source.
				if (m_PropertySource != null)
				{
					object obj = m_PropertySource.GetProperty(PropertyConstants.ItemStyle);

					if (obj is ItemStyle)
					{
						ItemStyle eValue = (ItemStyle)obj;
						// A source answering ItemStyle.Default counts as unset and falls through
						// to ImageAndText, so this getter does not hand Default back to callers
						// through that path.
						if (eValue != ItemStyle.Default)
						{
							return eValue;
						}
					}
				}

				return ItemStyle.ImageAndText;
			}
			set
			{
				// The comparison uses the effective value, which may come from the source;
				// assigning a value the source already supplies returns here without storing a
				// local copy.
				if (value == ItemStyle)
					return;

				// The event args carry the proposed value; OnPropertyChanging handlers may set
				// Cancel or overwrite NewValue before anything is stored.
				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropItemStyle, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				// Re-read after the handlers ran, so a handler's substitute value is what gets
				// stored.
				value = (ItemStyle)e.NewValue;

				// Both Default and ImageAndText clear the local entry, so the getter falls back to
				// the source. For example, an item whose source supplies Text still reports Text
				// after ItemStyle is set to ImageAndText.
				if (value == ItemStyle.Default || value == ItemStyle.ImageAndText)
					m_Properties.Remove(PropertyConstants.ItemStyle);
				else
					m_Properties.SetValue(PropertyConstants.ItemStyle, value);

				// Runs after the store is updated but before the general changed event, so
				// overrides of OnItemStyleChanged already see the new ItemStyle.
				OnItemStyleChanged(EventArgs.Empty);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropItemStyle, PropertyConstants.ItemStyle));
			}
		}

		#endregion

		#region Rendering Related

		/// <summary>
		/// Gets or sets the alpha of the image of the item.
		/// </summary>
		public virtual float ImageAlpha
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ImageAlpha, out bHasValue);
				if (bHasValue)
				{
					// The local store holds the boxed float; any other boxed type here would throw
					// InvalidCastException.
					return (float)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ImageAlpha);

					if (value is float)
					{
						return (float)value;
					}
				}

				// With no local or source value the image is fully opaque.
				return 1f;
			}
			set
			{
				// Exact float comparison: 0.5f and 0.50001f count as different and raise the
				// change events.
				if (ImageAlpha == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropAlpha, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				// A handler that replaced NewValue with something other than a float makes this
				// cast throw before the store is touched.
				float fValue = (float)e.NewValue;
				// Storing 1 removes the entry, so a source alpha such as 0.5 then applies again;
				// full opacity cannot be pinned locally against a source that says otherwise.
				if (fValue == 1f)
					m_Properties.Remove(PropertyConstants.ImageAlpha);
				else
					m_Properties.SetValue(PropertyConstants.ImageAlpha, fValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropAlpha, PropertyConstants.ImageAlpha));
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the ImageIndex or Image property should be displayed in gray scale.
		/// </summary>
		public virtual bool ImageGrayScale
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ImageGrayScale, out bHasValue);
				if (bHasValue)
				{
					return (bool)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ImageGrayScale);

					if (value is bool)
					{
						return (bool)value;
					}
				}

				// Gray scale is off unless set locally or by the source; RenderImage passes this
				// flag to NImageRenderInfo.
				return false;
			}
			set
			{
				if (ImageGrayScale == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropGrayScale, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				bool bValue = (bool)e.NewValue;
				// Only true is kept locally; false removes the entry and lets the source decide
				// again.
				if (!bValue)
					m_Properties.Remove(PropertyConstants.ImageGrayScale);
				else
					m_Properties.SetValue(PropertyConstants.ImageGrayScale, bValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropGrayScale, PropertyConstants.ImageGrayScale));
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the image and the text should be painted as one entity.
		/// </summary>
		public virtual bool TreatAsOneEntity
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.TreatAsOneEntity, out bHasValue);
				if (bHasValue)
				{
					return (bool)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.TreatAsOneEntity);

					if (value is bool)
					{
						return (bool)value;
					}
				}

				// Defaults to true; false is the only value that occupies a local entry.
				return true;
			}
			set
			{
				if (TreatAsOneEntity == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropTreatAsOneEntity, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				bool bValue = (bool)e.NewValue;
				// The removal default is true, matching the getter's fallback, so
				// ShouldSerializeTreatAsOneEntity reports true only when the item was set to
				// false.
				if (bValue)
					m_Properties.Remove(PropertyConstants.TreatAsOneEntity);
				else
					m_Properties.SetValue(PropertyConstants.TreatAsOneEntity, bValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropTreatAsOneEntity, PropertyConstants.TreatAsOneEntity));
			}
		}

		/// <summary>
		/// Gets or sets a value whether the item will automatically paint its image or this operation will be handled by its parent.
		/// </summary>
		public virtual bool AutoPaintImage
		{
			// PaintContent consults this flag before calling RenderImage; false leaves painting of
			// the image to other code.
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.AutoPaintImage, out bHasValue);
				if (bHasValue)
				{
					return (bool)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.AutoPaintImage);

					if (value is bool)
					{
						return (bool)value;
					}
				}

				return true;
			}
			set
			{
				if (AutoPaintImage == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropAutoPaintImage, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				bool bValue = (bool)e.NewValue;
				// True removes the entry, so a source that answers false takes effect again.
				if (bValue)
					m_Properties.Remove(PropertyConstants.AutoPaintImage);
				else
					m_Properties.SetValue(PropertyConstants.AutoPaintImage, bValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropAutoPaintImage, PropertyConstants.AutoPaintImage));
			}
		}

		/// <summary>
		/// Gets or sets a value whether the item will automatically paint its text or this operation will be handled by its parent.
		/// </summary>
		[Description("Gets or sets a value whether the item will automatically paint its text or this operation will be handled by its parent.")]
		public virtual bool AutoPaintText
		{
			// PaintContent consults this flag before calling RenderText; false leaves painting of
			// the text to other code.
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.AutoPaintText, out bHasValue);
				if (bHasValue)
				{
					return (bool)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.AutoPaintText);

					if (value is bool)
					{
						return (bool)value;
					}
				}

				return true;
			}
			set
			{
				if (AutoPaintText == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropAutoPaintText, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				bool bValue = (bool)e.NewValue;
				// Same store rule as AutoPaintImage: only false is kept locally.
				if (bValue)
					m_Properties.Remove(PropertyConstants.AutoPaintText);
				else
					m_Properties.SetValue(PropertyConstants.AutoPaintText, bValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropAutoPaintText, PropertyConstants.AutoPaintText));
			}
		}

		/// <summary>
		/// Gets or sets the horizontal and vertical alignment of the image of this item.
		/// </summary>
		public virtual ContentAlignment ImageAlign
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ImageAlign, out bHasValue);
				if (bHasValue)
				{
					return (ContentAlignment)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ImageAlign);

					if (value is ContentAlignment)
					{
						return (ContentAlignment)value;
					}
				}

				// Without a local or source value the image is centered both ways.
				return ContentAlignment.MiddleCenter;
			}
			set
			{
				if (ImageAlign == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageAlign, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				ContentAlignment eValue = (ContentAlignment)e.NewValue;
				// MiddleCenter is both the fallback and the removal value, so it never occupies a
				// local entry.
				if (eValue == ContentAlignment.MiddleCenter)
					m_Properties.Remove(PropertyConstants.ImageAlign);
				else
					m_Properties.SetValue(PropertyConstants.ImageAlign, eValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageAlign, PropertyConstants.ImageAlign));
			}
		}

		/// <summary>
		/// Gets or sets the text orientation used by the item to paint its text.
		/// </summary>
		public virtual TextOrientation TextOrientation
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.TextOrientation, out bHasValue);
				if (bHasValue)
				{
					return (TextOrientation)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.TextOrientation);

					if (value is TextOrientation)
					{
						TextOrientation eValue = (TextOrientation)value;
						// A source answering Automatic counts as unset and yields Horizontal; the
						// getter turns Automatic into a concrete orientation before Measure and
						// RenderText use it.
						if (eValue != TextOrientation.Automatic)
						{
							return eValue;
						}
					}
				}

				return TextOrientation.Horizontal;
			}
			set
			{
				if (TextOrientation == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropTextOrientation, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				TextOrientation eValue = (TextOrientation)e.NewValue;

				// Automatic and Horizontal both clear the local entry; only the two vertical
				// orientations (and any other concrete value) are stored.
				if(eValue == TextOrientation.Automatic || eValue == TextOrientation.Horizontal)
					m_Properties.Remove(PropertyConstants.TextOrientation);
				else
					m_Properties.SetValue(PropertyConstants.TextOrientation, eValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropTextOrientation, PropertyConstants.TextOrientation));
			}
		}

		/// <summary>
		/// Gets or sets the text of the item.
		/// </summary>
		public virtual string Text
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.Text, out bHasValue);
				if (bHasValue)
				{
					// A local entry exists only for non-null strings, since the setter removes the
					// entry on null.
					return (string)value;
				}

				if (m_PropertySource != null)
				{
					// A source that answers with a non-string yields null rather than an exception
					// because of the as cast.
					return m_PropertySource.GetProperty(PropertyConstants.Text) as string;
				}

				return null;
			}
			set
			{
				// String == compares contents, so assigning an equal but distinct string raises no
				// events.
				if (Text == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropText, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				// Only null removes the entry; an empty string is stored locally and so overrides
				// any source text, though GetPrefferedTextSize treats it like no text.
				if (e.NewValue == null)
					m_Properties.Remove(PropertyConstants.Text);
				else
					m_Properties.SetValue(PropertyConstants.Text, (string)e.NewValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropText, PropertyConstants.Text));
			}
		}

		/// <summary>
		/// Gets or sets the tooltip text of the item.
		/// </summary>
		public virtual string TooltipText
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.TooltipText, out bHasValue);
				if (bHasValue)
				{
					return (string)value;
				}

				if (m_PropertySource != null)
				{
					// As with Text, a non-string answer from the source becomes null.
					return m_PropertySource.GetProperty(PropertyConstants.TooltipText) as string;
				}

				return null;
			}
			set
			{
				if (TooltipText == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropTooltipText, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				// Null removes the entry and restores the source value; an empty string is kept as
				// a local override.
				if (e.NewValue == null)
					m_Properties.Remove(PropertyConstants.TooltipText);
				else
					m_Properties.SetValue(PropertyConstants.TooltipText, (string)e.NewValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropTooltipText, PropertyConstants.TooltipText));
			}
		}

		/// <summary>
		/// Gets or sets the horizontal and vertical alignment of the text of this item.
		/// </summary>
		public virtual ContentAlignment TextAlign
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.TextAlign, out bHasValue);
				if (bHasValue)
				{
					return (ContentAlignment)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.TextAlign);

					if (value is ContentAlignment)
					{
						return (ContentAlignment)value;
					}
				}

				// Without a local or source value the text is centered both ways.
				return ContentAlignment.MiddleCenter;
			}
			set
			{
				if (TextAlign == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropTextAlign, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				ContentAlignment eValue = (ContentAlignment)e.NewValue;
				// MiddleCenter is both the fallback and the removal value, so only other
				// alignments are stored and serialized.
				if (eValue == ContentAlignment.MiddleCenter)
					m_Properties.Remove(PropertyConstants.TextAlign);
				else
					m_Properties.SetValue(PropertyConstants.TextAlign, eValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropTextAlign, PropertyConstants.TextAlign));
			}
		}

		/// <summary>
		/// Gets or sets the alignment of the NVisualElements (text and/or image) in this item.
		/// </summary>
		public virtual ContentAlignment ContentAlign
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ContentAlign, out bHasValue);
				if (bHasValue)
				{
					return (ContentAlignment)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ContentAlign);

					if (value is ContentAlignment)
					{
						return (ContentAlignment)value;
					}
				}

				// Content defaults to MiddleLeft, unlike ImageAlign and TextAlign, which default
				// to MiddleCenter.
				return ContentAlignment.MiddleLeft;
			}
			set
			{
				if (ContentAlign == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropContentAlign, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				ContentAlignment eValue = (ContentAlignment)e.NewValue;
				// MiddleLeft, the fallback, is the value that clears the local entry.
				if (eValue == ContentAlignment.MiddleLeft)
					m_Properties.Remove(PropertyConstants.ContentAlign);
				else
					m_Properties.SetValue(PropertyConstants.ContentAlign, eValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropContentAlign, PropertyConstants.ContentAlign));
			}
		}

		/// <summary>
		/// Gets or sets the layout of the image and text of the NUIItem.
		/// </summary>
		public virtual ImageTextRelation ImageTextRelation
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ImageTextRelation, out bHasValue);
				if (bHasValue)
				{
					return (ImageTextRelation)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ImageTextRelation);

					if (value is ImageTextRelation)
					{
						ImageTextRelation eValue = (ImageTextRelation)value;
						// A source answering Automatic counts as unset, so with no local entry the
						// result is ImageBeforeText; the getter does not return Automatic through
						// the source path.
						if (eValue != ImageTextRelation.Automatic)
						{
							return eValue;
						}
					}
				}

				return ImageTextRelation.ImageBeforeText;
			}
			set
			{
				if (ImageTextRelation == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageTextRelation, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				ImageTextRelation eValue = (ImageTextRelation)e.NewValue;

				// Only Automatic removes the entry. Setting ImageBeforeText stores it explicitly
				// even though it equals the fallback, so it is serialized and overrides any source
				// value.
				if (eValue == ImageTextRelation.Automatic)
					m_Properties.Remove(PropertyConstants.ImageTextRelation);
				else
					m_Properties.SetValue(PropertyConstants.ImageTextRelation, eValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageTextRelation, PropertyConstants.ImageTextRelation));
			}
		}

		/// <summary>
		/// Gets or sets the font of the item.
		/// </summary>
		public virtual System.Drawing.Font Font
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.Font, out bHasValue);
				if (bHasValue)
				{
					return (Font)value;
				}

				// Fallback chain for the font: local entry, then the source, then the host's font,
				// then Control.DefaultFont.
				Font font;

				if (m_PropertySource != null)
				{
					font = m_PropertySource.GetProperty(PropertyConstants.Font) as Font;
					// A null or non-Font answer from the source moves on to the host instead of
					// returning null.
					if (font != null)
					{
						return font;
					}
				}

				INUIElementHost host = this.Host;
				if (host != null)
				{
					return host.Font;
				}

				// Reached only when the item has no host, so a detached item still measures with
				// the WinForms default font.
				return Control.DefaultFont;
			}
			set
			{
				if (Font == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropFont, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				Font fontValue = (Font)e.NewValue;
				// Assigning null removes the local font and makes the item follow the source or
				// host again.
				if (fontValue == null)
					m_Properties.Remove(PropertyConstants.Font);
				else
					m_Properties.SetValue(PropertyConstants.Font, fontValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropFont, PropertyConstants.Font));
			}
		}

		/// <summary>
		/// Gets or sets the foreground color of the item.
		/// </summary>
		public virtual System.Drawing.Color ForeColor
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ForeColor, out bHasValue);
				if (bHasValue)
				{
					return (Color)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ForeColor);

					if (value is Color)
					{
						return (Color)value;
					}
				}

				// Like Font, the fore color falls back to the host before the system color, so a
				// hosted item inherits the host's color.
				INUIElementHost host = this.Host;
				if (host != null)
				{
					return host.ForeColor;
				}

				return SystemColors.ControlText;
			}
			set
			{
				// Compared through NColorHelper.AreEqual rather than ==; when it reports equal, no
				// events are raised.
				if (NColorHelper.AreEqual(ForeColor, value, false))
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropForeColor, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				Color valueColor = (Color)e.NewValue;
				// Color.Empty works as the reset value: it removes the local color and restores
				// inheritance from the source or host.
				if (valueColor == Color.Empty)
					m_Properties.Remove(PropertyConstants.ForeColor);
				else
					m_Properties.SetValue(PropertyConstants.ForeColor, valueColor);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropForeColor, PropertyConstants.ForeColor));
			}
		}

		/// <summary>
		/// Gets or sets the background color of the item.
		/// </summary>
		public virtual Color BackColor
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.BackColor, out bHasValue);
				if (bHasValue)
				{
					return (Color)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.BackColor);

					if (value is Color)
					{
						return (Color)value;
					}
				}

				INUIElementHost host = this.Host;
				if (host != null)
				{
					return host.BackColor;
				}

				// SystemColors.Control is used only when there is neither a local value, a source
				// value nor a host.
				return SystemColors.Control;
			}
			set
			{
				if (NColorHelper.AreEqual(BackColor, value, false))
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropBackColor, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				Color valueColor = (Color)e.NewValue;
				// Color.Empty removes the local back color, as in ForeColor.
				if (valueColor == Color.Empty)
					m_Properties.Remove(PropertyConstants.BackColor);
				else
					m_Properties.SetValue(PropertyConstants.BackColor, valueColor);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropBackColor, PropertyConstants.BackColor));
			}
		}

		/// <summary>
		/// Gets or sets the text render mode used by the item to paint its text.
		/// </summary>
		public virtual TextRenderMode TextRenderMode
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.TextRenderMode, out bHasValue);
				if (bHasValue)
				{
					return (TextRenderMode)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.TextRenderMode);

					if (value is TextRenderMode)
					{
						return (TextRenderMode)value;
					}
				}

				// Gdi is the default mode; RenderText and GetPrefferedTextSize both switch on this
				// value to choose how text is drawn and measured.
				return TextRenderMode.Gdi;
			}
			set
			{
				if(TextRenderMode == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropTextRenderMode, value);

				OnPropertyChanging(e);

				if(e.Cancel)
					return;

				TextRenderMode eValue = (TextRenderMode)e.NewValue;

				// Gdi is both the fallback and the removal value.
				if(eValue == TextRenderMode.Gdi)
					m_Properties.Remove(PropertyConstants.TextRenderMode);
				else
					m_Properties.SetValue(PropertyConstants.TextRenderMode, eValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropTextRenderMode, PropertyConstants.TextRenderMode));
			}
		}

		/// <summary>
		/// Gets or sets the text rendering hint for this item.
		/// </summary>
		[Description("Gets or sets the text rendering hint for this item.")]
		public TextRenderingHint TextRenderingHint
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.TextRenderingHint, out bHasValue);
				if (bHasValue)
				{
					return (TextRenderingHint)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.TextRenderingHint);

					if (value is TextRenderingHint)
					{
						return (TextRenderingHint)value;
					}
				}

				// SystemDefault is the fallback. RenderText (for the rich-text modes) and
				// GetPrefferedTextSize copy this value onto the Graphics they receive.
				return TextRenderingHint.SystemDefault;
			}
			set
			{
				if (TextRenderingHint == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropTextRenderingHint, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				TextRenderingHint eValue = (TextRenderingHint)e.NewValue;

				// SystemDefault removes the local entry; any other hint is stored and serialized.
				if (eValue == TextRenderingHint.SystemDefault)
					m_Properties.Remove(PropertyConstants.TextRenderingHint);
				else
					m_Properties.SetValue(PropertyConstants.TextRenderingHint, eValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropTextRenderingHint, PropertyConstants.TextRenderingHint));
			}
		}
		
		#endregion Rendering Related

		#region Image Related

		/// <summary>
		/// Gets or sets the image used by this item.
		/// </summary>
		[Description("Gets or sets the image used by this item.")]
		public virtual Image Image
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.Image, out bHasValue);
				if (bHasValue)
				{
					return (Image)value;
				}

				if (m_PropertySource != null)
				{
					// A non-Image answer from the source becomes null. GetRenderImage then tries
					// ImageList and ImageIndex.
					return m_PropertySource.GetProperty(PropertyConstants.Image) as Image;
				}

				return null;
			}
			set
			{
				// Image has no == overload, so this is a reference comparison; assigning a
				// different instance of identical pixels still raises the events.
				if (Image == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImage, value);

				OnPropertyChanging(e);

				if(e.Cancel)
					return;

				// Null removes the local image; GetRenderImage then falls back to ImageList and
				// ImageIndex.
				if (e.NewValue == null)
					m_Properties.Remove(PropertyConstants.Image);
				else
					m_Properties.SetValue(PropertyConstants.Image, (Image)e.NewValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImage, PropertyConstants.Image));
			}
		}

		/// <summary>
		/// Gets or sets the image index from imagelist to be used by this item.
		/// </summary>
		[Description("Gets or sets the image index from imagelist to be used by this item.")]
		public virtual int ImageIndex
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ImageIndex, out bHasValue);
				if (bHasValue)
				{
					return (int)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ImageIndex);

					if (value is int)
					{
						return (int)value;
					}
				}

				// -1 means no list image selected; GetRenderImage also treats any index outside
				// the list as none.
				return -1;
			}
			set
			{
				if (ImageIndex == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageIndex, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				int nValue = (int)e.NewValue;
				// Only -1 clears the entry; other negative indices are stored and are rejected
				// later by GetRenderImage's range check.
				if (nValue == -1)
					m_Properties.Remove(PropertyConstants.ImageIndex);
				else
					m_Properties.SetValue(PropertyConstants.ImageIndex, nValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageIndex, PropertyConstants.ImageIndex));
			}
		}

		/// <summary>
		/// Gets or sets the spacing between image and text.
		/// Negative values are taken as 0.
		/// </summary>
		[Description("Gets or sets the spacing between image and text.")]
		public virtual int ImageTextSpacing
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ImageTextSpacing, out bHasValue);
				if (bHasValue)
				{
					return (int)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ImageTextSpacing);

					if (value is int)
					{
						return (int)value;
					}
				}

				// Without a local or source value, 4 pixels separate image and text; Measure drops
				// the gap when there is no text.
				return 4;
			}
			set
			{
				// The early return sees the raw assigned value, before clamping, so assigning -3
				// while the current spacing is 4 still raises the events.
				if (ImageTextSpacing == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageTextSpacing, value);
				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				// Clamped after the handlers ran. For example, a NewValue of -3 becomes 0 and is
				// stored, while 4 clears the entry.
				int nValue = Math.Max(0, (int)e.NewValue);
				if (nValue == 4)
					m_Properties.Remove(PropertyConstants.ImageTextSpacing);
				else
					m_Properties.SetValue(PropertyConstants.ImageTextSpacing, nValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageTextSpacing, PropertyConstants.ImageTextSpacing));
			}
		}

		/// <summary>
		/// Gets or sets the imagelist to be used by this item.
		/// </summary>
		[Description("Gets or sets the imagelist to be used by this item.")]
		public virtual ImageList ImageList
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ImageList, out bHasValue);
				if (bHasValue)
				{
					return (ImageList)value;
				}

				if (m_PropertySource != null)
				{
					// A non-ImageList answer from the source becomes null, which makes
					// GetRenderImage return null when Image is also unset.
					return m_PropertySource.GetProperty(PropertyConstants.ImageList) as ImageList;
				}

				return null;
			}
			set
			{
				if (ImageList == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageList, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				// Null removes the local list and restores any list from the source.
				if (e.NewValue == null)
					m_Properties.Remove(PropertyConstants.ImageList);
				else
					m_Properties.SetValue(PropertyConstants.ImageList, (ImageList)e.NewValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageList, PropertyConstants.ImageList));
			}
		}

		/// <summary>
		/// Gets or sets the size used to calculate the bounds into which to paint the current image.
		/// </summary>
		[Description("Gets or sets the size used to calculate the bounds into which to paint the current image.")]
		public virtual Size ImageSize
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ImageSize, out bHasValue);
				if (bHasValue)
				{
					return (Size)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ImageSize);

					if (value is Size)
					{
						return (Size)value;
					}
				}

				// Falls back to the shared DefaultImageSize field, 16 by 16.
				return DefaultImageSize;
			}
			set
			{
				if (ImageSize == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageSize, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				Size valueSize = (Size)e.NewValue;
				// Compared against DefaultImageSize at the moment of the call, so a value equal to
				// it is never stored locally.
				if (valueSize == DefaultImageSize)
					m_Properties.Remove(PropertyConstants.ImageSize);
				else
					m_Properties.SetValue(PropertyConstants.ImageSize, valueSize);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageSize, PropertyConstants.ImageSize));
			}
		}

		/// <summary>
		/// Gets or sets the mode used to fit the current image in the available image bounds.
		/// </summary>
		[Description("Gets or sets the mode used to fit the current image in the available image bounds.")]
		public virtual ImageSizeMode ImageSizeMode
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ImageSizeMode, out bHasValue);
				if (bHasValue)
				{
					return (ImageSizeMode)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ImageSizeMode);
					if (value is ImageSizeMode)
					{
						return (ImageSizeMode)value;
					}
				}

				// With no local or source value the mode is None; RenderImage passes the result to
				// NImageRenderInfo.
				return ImageSizeMode.None;
			}
			set
			{
				if (ImageSizeMode == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropImageSizeMode, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				ImageSizeMode eValue = (ImageSizeMode)e.NewValue;

				if (eValue == ImageSizeMode.Automatic)
					m_Properties.Remove(PropertyConstants.ImageSizeMode);
				else
					m_Properties.SetValue(PropertyConstants.ImageSizeMode, eValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropImageSizeMode, PropertyConstants.ImageSizeMode));
			}
		}
		
		/// <summary>
		/// Gets or sets the minimum size in which the item will render its text.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual Size MinimumTextSize
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.MinimumTextSize, out bHasValue);
				if (bHasValue)
				{
					return (Size)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.MinimumTextSize);

					if (value is Size)
					{
						return (Size)value;
					}
				}

				// Size.Empty imposes no minimum; GetPrefferedTextSize uses this as a per-axis
				// floor and also returns it on its own for items without text.
				return Size.Empty;
			}
			set
			{
				if (MinimumTextSize == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropMinimumTextSize, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				Size valueSize = (Size)e.NewValue;
				// Size.Empty removes the entry and lifts the minimum unless the source supplies
				// one.
				if (valueSize == Size.Empty)
					m_Properties.Remove(PropertyConstants.MinimumTextSize);
				else
					m_Properties.SetValue(PropertyConstants.MinimumTextSize, valueSize);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropMinimumTextSize, PropertyConstants.MinimumTextSize));
			}
		}

		/// <summary>
		/// Gets or sets the rectangle defining the portion of the source image to be displayed.
		/// </summary>
		public virtual Rectangle ImageSourceRect
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ImageSourceRect, out bHasValue);
				if (bHasValue)
				{
					return (Rectangle)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ImageSourceRect);

					if (value is Rectangle)
					{
						return (Rectangle)value;
					}
				}

				// Rectangle.Empty is the fallback; RenderImage passes it straight to
				// NImageRenderInfo as the source rectangle.
				return Rectangle.Empty;
			}
			set
			{
				if (ImageSourceRect == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropSourceRect, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				Rectangle valueRect = (Rectangle)e.NewValue;
				// Rectangle.Empty clears the local entry, restoring the source value if there is
				// one.
				if (valueRect == Rectangle.Empty)
					m_Properties.Remove(PropertyConstants.ImageSourceRect);
				else
					m_Properties.SetValue(PropertyConstants.ImageSourceRect, valueRect);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropSourceRect, PropertyConstants.ImageSourceRect));
			}
		}

		#endregion Image Related

		#region Gdi Set

		/// <summary>
		/// Gets or sets the text format object that controls Gdi text rendering.
		/// </summary>
		[Browsable(false)]
		[Description("Gets or sets the text format object that controls Gdi text rendering.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual NGdiTextFormat GdiTextFormat
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.GdiTextFormat, out bHasValue);
				if (bHasValue)
				{
					return (NGdiTextFormat)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.GdiTextFormat);

					if (value is NGdiTextFormat)
					{
						return (NGdiTextFormat)value;
					}
				}

				// Falls back to the shared NGdiTextFormat.Default instance, whose FormatMask
				// drives Gdi measuring and drawing.
				return NGdiTextFormat.Default;
			}
			set
			{
				if (GdiTextFormat == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropGdiTextFormat, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				NGdiTextFormat format = (NGdiTextFormat)e.NewValue;
				// Equal to Default removes the local entry; ShouldSerializeGdiTextFormat compares
				// format masks rather than testing the store.
				if (format == NGdiTextFormat.Default)
					m_Properties.Remove(PropertyConstants.GdiTextFormat);
				else
					m_Properties.SetValue(PropertyConstants.GdiTextFormat, format);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropGdiTextFormat, PropertyConstants.GdiTextFormat));
			}
		}

		/// <summary>
		/// Gets or sets the text format object that controls GdiPlus text rendering.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual NGdiPlusTextFormat GdiPlusTextFormat
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.GdiPlusTextFormat, out bHasValue);
				if (bHasValue)
				{
					return (NGdiPlusTextFormat)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.GdiPlusTextFormat);

					if (value is NGdiPlusTextFormat)
					{
						return (NGdiPlusTextFormat)value;
					}
				}

				// NGdiPlusTextFormat.Empty is the fallback; GetPrefferedTextSize applies the
				// result to a fresh StringFormat before measuring.
				return NGdiPlusTextFormat.Empty;
			}
			set
			{
				if (GdiPlusTextFormat == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropGdiPlusTextFormat, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				NGdiPlusTextFormat format = (NGdiPlusTextFormat)e.NewValue;
				// Equal to Empty removes the local entry, so ShouldSerializeGdiPlusTextFormat
				// would see no entry.
				if (format == NGdiPlusTextFormat.Empty)
					m_Properties.Remove(PropertyConstants.GdiPlusTextFormat);
				else
					m_Properties.SetValue(PropertyConstants.GdiPlusTextFormat, format);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropGdiPlusTextFormat, PropertyConstants.GdiPlusTextFormat));
			}
		}
		#endregion

		#region Extra Properties

		/// <summary>
		/// Gets or sets the layout object, which controls the measuring and cache caluclation for the item.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NUIItemLayout LayoutHelper
		{
			get
			{
				// Null here means GetRenderCache uses NUIItemLayout.Default.
				return this.m_Layout;
			}
			set
			{
				if (this.m_Layout == value)
				{
					return;
				}
				// The new layout object only takes effect on the next cache rebuild. Marking the
				// size dirty requests layout, and Invalidate asks for a repaint.
				this.m_Layout = value;

				((INUIItem)this).SetSizeDirty(true);

				this.Invalidate();
			}
		}

		/// <summary>
		/// Gets the NPadding object which controls the margins of the text.
		/// </summary>
		[Description("Gets the NPadding object which controls the margins of the text.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NPadding TextMargins
		{
			get
			{
				// Created and bound to this item in InitializeDefault, and has no setter; the
				// designer serializes its content, gated by ShouldSerializeTextMargins.
				return this.m_TextMargins;
			}
		}
		
		/// <summary>
		/// Gets or sets the alignment of the paragraph for the text of the item.
		/// Valid when the TextRenderMode is set to NevronDevice.
		/// </summary>
		[Description("Gets or sets the alignment of the paragraph for the text of the item. Valid when the TextRenderMode is set to NevronDevice.")]
		public Nevron.GraphicsCore.ParagraphAlignment ParagraphAlign
		{
			get
			{
				bool bHasValue = false;
				object value = m_Properties.GetValue(PropertyConstants.ParagraphAlign, out bHasValue);
				if (bHasValue)
				{
					return (Nevron.GraphicsCore.ParagraphAlignment)value;
				}

				if (m_PropertySource != null)
				{
					value = m_PropertySource.GetProperty(PropertyConstants.ParagraphAlign);
					if (value is Nevron.GraphicsCore.ParagraphAlignment)
					{
						return (Nevron.GraphicsCore.ParagraphAlignment)value;
					}
				}

				// Center is the fallback; GetTextStyle copies this value into the style used by
				// the rich-text render modes.
				return Nevron.GraphicsCore.ParagraphAlignment.Center;
			}
			set
			{
				if (ParagraphAlign == value)
					return;

				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropParagraphAlign, value);

				OnPropertyChanging(e);

				if (e.Cancel)
					return;

				Nevron.GraphicsCore.ParagraphAlignment eValue = (Nevron.GraphicsCore.ParagraphAlignment)e.NewValue;

				// Center is both the fallback and the removal value.
				if (eValue == Nevron.GraphicsCore.ParagraphAlignment.Center)
					m_Properties.Remove(PropertyConstants.ParagraphAlign);
				else
					m_Properties.SetValue(PropertyConstants.ParagraphAlign, eValue);

				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropParagraphAlign, PropertyConstants.ParagraphAlign));
			}
		}
		#endregion
		#endregion Properties

		#region Methods

		#region Public

		/// <summary>
		/// Adds nothing to the base result; preferred-size computation for this item runs through
		/// CalcPreferredSize and Measure.
		/// </summary>
		public override System.Drawing.Size GetPrefferedSize(System.Drawing.Size availableSize)
		{
			return base.GetPrefferedSize(availableSize);
		}

		/// <summary>
		/// Gets the image that is used to render the item.
		/// </summary>
		/// <returns>An Image object or null if none is assigned to the item.</returns>
		public virtual System.Drawing.Image GetRenderImage()
		{
			// Text-only style suppresses any image, which also makes Measure size the item as text
			// only.
			if (this.ItemStyle == ItemStyle.Text)
			{
				return null;
			}

			// An explicitly resolved Image takes priority over ImageList and ImageIndex.
			System.Drawing.Image image = this.Image;
			if (image != null)
			{
				return image;
			}

			ImageList imageList = this.ImageList;
			if (imageList == null)
			{
				return null;
			}

			int imageIndex = this.ImageIndex;
			// The index must fall in 0..Count-1; with 3 images, index 3 or -1 returns null instead
			// of throwing.
			if (imageIndex < 0 || imageIndex > imageList.Images.Count - 1)
			{
				return null;
			}
			return imageList.Images[imageIndex];
		}

		/// <summary>
		/// Gets the image render bounds.
		/// </summary>
		public virtual System.Drawing.Rectangle GetImageRenderBounds()
		{
			// Rebuilds the cache against the shared measurement graphics when it is dirty, so the
			// bounds returned reflect current settings even before a paint.
			if (m_State[NElementStateMasks.m_iStateRenderCacheDirty])
			{
				m_RenderCache = GetRenderCache(NGdiCache.MeasurementGraphics);
			}

			return m_RenderCache.ImageBounds;
		}

		/// <summary>
		/// Gets the text render bounds.
		/// </summary>
		public virtual System.Drawing.Rectangle GetTextRenderBounds()
		{
			// Unlike GetImageRenderBounds this performs no dirty check; it returns the text bounds
			// from the last cache build, which may predate recent property changes.
			return m_RenderCache.TextBounds;
		}

		/// <summary>
		/// Gets the current render cache size.
		/// </summary>
		/// <param name="g">Graphics interface to calculate the sizes.</param>
		/// <returns>An NUIItemRenderCache structure.</returns>
		public virtual NUIItemRenderCache GetRenderCache(System.Drawing.Graphics g)
		{
			// check for cache dirty and recalc if necessary
			if (m_State[NElementStateMasks.m_iStateRenderCacheDirty])
			{
				// The assigned layout object, or the shared default, computes bounds, image, text
				// and fonts into m_RenderCache in place.
				NUIItemLayout layout = (m_Layout == null) ? NUIItemLayout.Default : m_Layout;
				layout.CalculateLayout(g, this, ref m_RenderCache);

				// Cleared only after a successful calculation; if CalculateLayout throws, the flag
				// stays set and the next call retries.
				m_State[NElementStateMasks.m_iStateRenderCacheDirty] = false;
			}

			//updates the image if it has an active animation
			if (m_RenderCache.Image != null)
			{
				// Starts or stops frame animation based on the current enabled and visible state
				// before the frame is advanced.
				Animate();
				// ImageAnimator.UpdateFrames() with no argument advances every image currently
				// being animated, so the cached image shows its current frame.
				ImageAnimator.UpdateFrames();
			}

			return m_RenderCache;
		}

		/// <summary>
		/// Re-Calculates the render cache.
		/// </summary>
		public virtual void UpdateRenderCache(System.Drawing.Graphics g)
		{
			// Routes through UpdateCache so the base class refreshes its own cached data before
			// the render cache is rebuilt.
			this.UpdateCache(g);
		}

		/// <summary>
		/// Paints the image of the item.
		/// </summary>
		/// <param name="g">Graphics interface to paint.</param>
		public virtual void RenderImage(System.Drawing.Graphics g)
		{
			// Reads the cache as it stands and does not rebuild it; PaintContent relies on
			// UpdateCache or GetRenderCache having run first.
			System.Drawing.Rectangle imageBounds = m_RenderCache.ImageBounds;
			// Only negative sizes return here; a zero-sized rectangle is still handed to
			// DrawImage.
			if (imageBounds.Width < 0 || imageBounds.Height < 0)
			{
				return;
			}

			// The cached image, chosen during layout, is drawn rather than a fresh GetRenderImage
			// result.
			System.Drawing.Image image = m_RenderCache.Image;
			if (image == null)
			{
				return;
			}

			System.Drawing.Rectangle imageSourceRect = this.ImageSourceRect;

			NImageRenderInfo imageRenderInfo = new NImageRenderInfo(image, imageSourceRect);

			imageRenderInfo.GrayScale = this.ImageGrayScale;
			imageRenderInfo.Opacity = this.ImageAlpha;
			imageRenderInfo.ImageSizeMode = this.ImageSizeMode;
			// A disabled item asks NImageRenderInfo for its disabled look in addition to any gray
			// scale or alpha setting.
			imageRenderInfo.Disabled = !this.Enabled;

			imageRenderInfo.DrawImage(g, imageBounds);
		}

		/// <summary>
		/// Paints the text of the item.
		/// </summary>
		/// <param name="g">Graphics interface to paint.</param>
		public virtual void RenderText(System.Drawing.Graphics g)
		{
			System.Drawing.Rectangle textBounds = m_RenderCache.TextBounds;

			// Empty or collapsed text bounds skip drawing, so an item laid out without text space
			// paints no text.
			if (textBounds.Width <= 0 || textBounds.Height <= 0)
			{
				return;
			}

			// Font and text come from the cache built at layout time, while orientation, color and
			// render mode are read live from the properties.
			System.Drawing.Font font = m_RenderCache.Font;
			string text = m_RenderCache.Text;
			TextOrientation eTextOrientation = this.TextOrientation;
			System.Drawing.Color foreColor = this.ForeColor;
			switch (this.TextRenderMode)
			{
				case TextRenderMode.Gdi:
				{
					// The Gdi path draws with the flags cached from GdiTextFormat; the format's
					// FormatMask carries those flags to NTextRenderer.DrawText.
					int dwTextFormatFlags = m_RenderCache.GdiTextFormat.FormatMask;
					NTextRenderer.DrawText(g, font, textBounds, text, foreColor, dwTextFormatFlags, eTextOrientation);
					return;
				}
				case TextRenderMode.GdiPlus:
				{
					// NGdiCache.SharedStringFormat is one shared object; Apply overwrites its
					// settings on every call, so each GDI+ draw must apply its own format
					// immediately before use.
					System.Drawing.StringFormat stringFormat = NGdiCache.SharedStringFormat;
					m_RenderCache.GdiPlusTextFormat.Apply(stringFormat);
					NTextRenderer.DrawTextGdiPlus(g, font, textBounds, text, foreColor, eTextOrientation, stringFormat);
					return;
				}
				case TextRenderMode.NevronDevice:
				case TextRenderMode.ClipText:
				case TextRenderMode.Present:
				{
					// The three rich-text modes share one path: the style is rebuilt from the
					// current Font, ParagraphAlign and ForeColor on every paint.
					Nevron.GraphicsCore.Text.NStyle style = GetTextStyle();

					// Mutates the caller's Graphics; the hint stays set on it after this method
					// returns.
					g.TextRenderingHint = this.TextRenderingHint;
					NTextRenderer.DrawRichText(g, textBounds, text, style, this.TextOrientation);
					return;
				}
			}
		}

		/// <summary>
		/// Calculates the preffered size of the item content.
		/// </summary>
		/// <param name="e">A UIItemMeasureEventArgs that contains the event data.</param>
		protected internal virtual void Measure(UIItemMeasureEventArgs e)
		{
			// Rectangle.Empty makes GetPrefferedTextSize measure within a 1000 by 1000 box, which
			// is effectively unconstrained for a single item.
			Size textSize = GetPrefferedTextSize(e.m_Graphics, Rectangle.Empty);
			// Stored before the orientation swap, so the cache keeps the unrotated text size.
			m_RenderCache.PrefferedTextSize = textSize;

			switch (this.TextOrientation)
			{
				case TextOrientation.Vertical90:
				case TextOrientation.Vertical270:
					// Vertical text occupies rotated space: a 40 by 13 measurement becomes 13 wide
					// and 40 high.
					textSize = new Size(textSize.Height, textSize.Width);
					break;
			}

			NPadding itemPadding = this.Padding;
			System.Drawing.Image image = GetRenderImage();
			Size retSize = Size.Empty;
			Size minSize = MinimumSize;
			// Tracks whether there is content; only then is padding added, so an item with no
			// image and no text gets exactly MinimumSize.
			bool bNonEmpty = true;
			if (image == null)
			{
				// A zero width or height counts as no text, even when the other dimension is
				// non-zero.
				if (textSize.Width == 0 || textSize.Height == 0)
				{
					bNonEmpty = false;
					retSize = MinimumSize;
				}
				else
				{
					retSize = textSize;
				}
			}
			else
			{
				Size imageSize = this.ImageSize;
				// The gap appears only between two pieces of content, so an image alone measures
				// exactly ImageSize.
				int imageTextSpacing = (textSize.Width == 0 || textSize.Height == 0) ? 0 : this.ImageTextSpacing;

				// Any relation not listed leaves the content size at Size.Empty, so only padding
				// and MinimumSize shape the result.
				switch (this.ImageTextRelation)
				{
					case ImageTextRelation.None:
						retSize.Width = Math.Max(imageSize.Width, textSize.Width);
						retSize.Height = Math.Max(imageSize.Height, textSize.Height);
						break;
					case ImageTextRelation.ImageBeforeText:
					case ImageTextRelation.TextBeforeImage:
						// Side by side: text 40 by 13, image 16 by 16, spacing 4 gives 60 by 16.
						retSize.Width = textSize.Width + imageSize.Width + imageTextSpacing;
						retSize.Height = Math.Max(imageSize.Height, textSize.Height);
						break;
					case ImageTextRelation.ImageAboveText:
					case ImageTextRelation.TextAboveImage:
						retSize.Width = Math.Max(imageSize.Width, textSize.Width);
						// Stacked: the same text and image give 40 by 33.
						retSize.Height = textSize.Height + imageSize.Height + imageTextSpacing;
						break;
				}
			}

			if (bNonEmpty)
			{
				// Padding wraps the content; with 2 pixels on each side, 60 by 16 becomes 64 by
				// 20.
				retSize.Width += itemPadding.Left + itemPadding.Right;
				retSize.Height += itemPadding.Top + itemPadding.Bottom;
			}

			// MinimumSize is a per-axis floor, so a 64 by 20 result with a 0 by 24 minimum becomes
			// 64 by 24.
			retSize.Width = Math.Max(minSize.Width, retSize.Width);
			retSize.Height = Math.Max(minSize.Height, retSize.Height);

			// The result travels back through the event args; CalcPreferredSize reads it from
			// there.
			e.m_Size = retSize;
		}

		protected virtual void Animate(bool animate)
		{
			// The animating flag makes repeated calls with the same request free, which matters
			// because GetRenderCache calls Animate on every cache access.
			if (animate == m_State[NElementStateMasks.m_iStateAnimating])
			{
				return;
			}

			// Returns without touching the flag when no image is cached, so the request is
			// re-evaluated once an image appears.
			System.Drawing.Image image = m_RenderCache.Image;
			if (image == null)
			{ 
				return;
			}

			if (animate)
			{
				// Only multi-frame images are registered; a static image still sets the flag
				// below, so later calls with true return early.
				if (ImageAnimator.CanAnimate(image))
				{
					// The same handler instance from InitializeDefault is passed to Animate and
					// StopAnimate; StopAnimate removes a handler only by matching that delegate.
					ImageAnimator.Animate(image, m_ImageFrameChangedEH);
				}
			}
			else
			{
				ImageAnimator.StopAnimate(image, m_ImageFrameChangedEH);
			}
			// Updated after the start or stop call, so the flag records the last request rather
			// than whether the image can actually animate.
			m_State[NElementStateMasks.m_iStateAnimating] = animate;

		}

		protected virtual void OnImageFrameChanged(object sender, EventArgs e)
		{
			// Repaints only the image area on each new frame, not the whole item.
			this.Invalidate(m_RenderCache.ImageBounds);
		}

		/// <summary>
		/// Gets the preffered size of the text part of the item.
		/// </summary>
		/// <param name="g">Graphics interface to calculate the sizes.</param>
		/// <param name="bounds">bounds for the text part of the item.</param>
		/// <returns>A Size with the preffered size.</returns>
		protected internal virtual Size GetPrefferedTextSize(System.Drawing.Graphics g, Rectangle bounds)
		{
			// Read once and used both as the result for text-less items and as a per-axis floor
			// below.
			Size minSize = this.MinimumTextSize;

			string strText = this.Text;
			// Null or empty text yields MinimumTextSize, which Measure then sees as zero-sized
			// text when that minimum is Size.Empty.
			if (strText == null || strText.Length == 0)
			{
				return minSize;
			}
			// Image-only style ignores any text for sizing purposes.
			if (this.ItemStyle == ItemStyle.Image)
			{
				return minSize;
			}

			Size retSize = Size.Empty;
			if (bounds.IsEmpty)
			{
				// An empty rectangle means no constraint; 1000 by 1000 stands in as the measuring
				// area.
				bounds = new Rectangle(0, 0, 1000, 1000);
			}

			// Set before measuring so the measurement uses the same hint as drawing; this also
			// changes the caller's Graphics.
			g.TextRenderingHint = this.TextRenderingHint;

			switch (this.TextRenderMode)
			{
				case TextRenderMode.Gdi:
				{
					// Gdi measurement uses GdiTextFormat's flags and the resolved Font, which may
					// come from the host.
					retSize = Nevron.UI.NTextRenderer.MeasureText(g, bounds, strText, Font, GdiTextFormat.FormatMask);
					break;
				}
				case TextRenderMode.GdiPlus:
				{
					// A fresh StringFormat is used here, unlike the shared one in RenderText, and
					// is disposed when the block ends.
					using (StringFormat stringFormat = new StringFormat())
					{
						GdiPlusTextFormat.Apply(stringFormat);

						// MeasureString returns a SizeF; Size.Ceiling rounds each side up, so 40.2
						// by 13.6 becomes 41 by 14 and text is never clipped by rounding down.
						retSize = Size.Ceiling(g.MeasureString(strText, Font, bounds.Width, stringFormat));
					}
					break;
				}
				case TextRenderMode.NevronDevice:
				case TextRenderMode.ClipText:
				case TextRenderMode.Present:
				{
					// The shared device is attached to this Graphics for the measurement and
					// detached afterwards, so it must not be in use elsewhere during the call.
					var device = Nevron.UI.NGdiCache.Device;
					device.Attach(g);

					retSize = Nevron.UI.NTextRenderer.MeasureRichText(device, bounds, strText, GetTextStyle());

					device.Detach();
					break;
				}
				// Any other mode leaves the size at Size.Empty, so only MinimumTextSize remains
				// after the floor below.
				default:
					break;
			}

			// Each axis is floored separately: measured 30 by 13 with a 50 by 0 minimum gives 50
			// by 13.
			retSize.Width = Math.Max(minSize.Width, retSize.Width);
			retSize.Height = Math.Max(minSize.Height, retSize.Height);

			return retSize;
		}
		#endregion

		#region Protected
		/// <summary>
		/// Empty hook invoked by the ItemStyle setter after the new style is stored; subclasses
		/// override it to react to the change.
		/// </summary>
		protected internal virtual void OnItemStyleChanged(System.EventArgs e)
		{
		}

		#endregion

		#endregion

		#region Public Overrides

		public override void UpdatePartStateInfo()
		{
			// Sets the part state before the base runs, so the base sees the state that matches
			// the current item state.
			m_PartStateInfo.StateId = StateIdFromItemState(_ItemState);

			base.UpdatePartStateInfo();
		}

		public override string ToString()
		{
			// Returns the resolved Text, which is null when neither a local value nor the source
			// supplies one.
			return Text;
		}

		#endregion

		#region Protected Overrides

		protected override void InitializeDefault()
		{
			// Base defaults come first so this class can then overwrite fields the base may have
			// set.
			base.InitializeDefault();

			m_TextMargins = new NPadding();
			// Binds the margins object to this item; TextMargins has no setter, so this instance
			// stays for the life of the item.
			m_TextMargins.UpdateReferences(this);

			// Automatic layout is turned off for items by default.
			m_State[NElementStateMasks.m_iStateAutoLayout] = false;
			m_CachedSize = Size.Empty;

			// Created once and kept, so Animate passes the same delegate instance to both
			// ImageAnimator.Animate and StopAnimate.
			m_ImageFrameChangedEH = new EventHandler(OnImageFrameChanged);

			m_ItemStyle = ItemStyle.Default;
		}

		protected override bool IsRefreshProperty(int propId)
		{
			// Changes to the image source, alpha or text count as refresh properties; every other
			// property id is decided by the base class.
			switch (propId)
			{
				case PropertyConstants.Image:
				case PropertyConstants.ImageList:
				case PropertyConstants.ImageIndex:
				case PropertyConstants.ImageAlpha:
				case PropertyConstants.Text:
					return true;
			}

			return base.IsRefreshProperty(propId);
		}

		protected override void OnBoundsChanged(System.EventArgs e, BoundsChangedMask mask)
		{
			base.OnBoundsChanged(e, mask);
		}

		protected override void UpdateCache(System.Drawing.Graphics g)
		{
			// The base cache is refreshed first, then the render cache is rebuilt; GetRenderCache
			// recalculates only when its dirty flag is set.
			base.UpdateCache(g);

			m_RenderCache = GetRenderCache(g);
		}

		protected override void PaintContent(NPaintContext context)
		{
			// Image is painted before text, so text draws on top where the two overlap.
			if (this.AutoPaintImage)
			{
				this.RenderImage(context.Graphics);
			}

			if (this.AutoPaintText)
			{
				this.RenderText(context.Graphics);
			}
		}

		/// <summary>
		/// Calculates the preffered size of the item.
		/// </summary>
		protected override Size CalcPreferredSize()
		{
			// Measures with the shared measurement graphics, so the preferred size does not depend
			// on any paint-time Graphics.
			UIItemMeasureEventArgs e = new UIItemMeasureEventArgs(this, NGdiCache.MeasurementGraphics);
			Measure(e);
			return e.m_Size;
		}

		#endregion

		#region Internal

		internal void Animate()
		{
			// Animation runs only when the item is enabled, marked visible and has a cached image;
			// losing any of these stops it on the next cache access.
			bool lAnimate = this.Enabled && this.m_State[NElementStateMasks.m_iStateVisible] && m_RenderCache.Image != null;
			Animate(lAnimate);
		}

		internal Nevron.GraphicsCore.Text.NStyle GetTextStyle()
		{
			// A new style object is built on every call; nothing is cached between paints or
			// measurements.
			Nevron.GraphicsCore.Text.NStyle ret = new Nevron.GraphicsCore.Text.NStyle();

			Font font = this.Font;

			ret.FontName = font.Name;
			// The size is taken in points, independent of the unit the Font was created with.
			ret.FontSize = new Nevron.GraphicsCore.NLength(font.SizeInPoints);
			ret.FontStyleEx = NTextRenderer.FontStyleExFromFontStyle(font.Style);

			// Indents and spacing are all zeroed so the text box alone determines where text sits.
			ret.LeftIndent = new Nevron.GraphicsCore.NLength(0);
			ret.RightIndent = new Nevron.GraphicsCore.NLength(0);
			ret.TopSpacing = new Nevron.GraphicsCore.NLength(0);
			ret.BottomSpacing = new Nevron.GraphicsCore.NLength(0);
			ret.ParagraphAlignment = this.ParagraphAlign;

			// Text color follows the resolved ForeColor, including host inheritance.
			ret.FillStyle = new Nevron.GraphicsCore.NColorFillStyle(this.ForeColor);
			return ret;
		}
		#endregion

		#region Serialization

		#region ShouldSerialize
		#region Item

		/// <summary>
		/// True only while a local image entry exists; images inherited from the source are not
		/// serialized.
		/// </summary>
		protected virtual bool ShouldSerializeImage()
		{
			return m_Properties.Contains(PropertyConstants.Image);
		}

		protected virtual bool ShouldSerializeAutoPaintImage()
		{
			return m_Properties.Contains(PropertyConstants.AutoPaintImage);
		}

		protected virtual bool ShouldSerializeAutoPaintText()
		{
			return m_Properties.Contains(PropertyConstants.AutoPaintText);
		}

		protected virtual bool ShouldSerializeImageList()
		{
			return m_Properties.Contains(PropertyConstants.ImageList);
		}

		protected virtual bool ShouldSerializeImageSize()
		{
			return m_Properties.Contains(PropertyConstants.ImageSize);
		}

		protected virtual bool ShouldSerializeImageSizeMode()
		{
			return m_Properties.Contains(PropertyConstants.ImageSizeMode);
		}

		protected virtual bool ShouldSerializeMinimumTextSize()
		{
			return this.m_Properties.Contains(PropertyConstants.MinimumTextSize);
		}

		protected virtual bool ShouldSerializeImageSourceRect()
		{
			return this.m_Properties.Contains(PropertyConstants.ImageSourceRect);
		}

		protected virtual bool ShouldSerializeGdiTextFormat()
		{
			// Compares format masks instead of testing the store, so a stored format whose flags
			// equal the default's is not serialized.
			return this.GdiTextFormat.FormatMask != NGdiTextFormat.Default.FormatMask;
		}

		protected virtual bool ShouldSerializeImageGrayScale()
		{
			return m_Properties.Contains(PropertyConstants.ImageGrayScale);
		}

		protected virtual bool ShouldSerializeTreatAsOneEntity()
		{
			return m_Properties.Contains(PropertyConstants.TreatAsOneEntity);
		}

		protected virtual bool ShouldSerializeImageWrapMode()
		{
			return m_Properties.Contains(PropertyConstants.ImageWrapMode);
		}

		protected virtual bool ShouldSerializeImageAlign()
		{
			return m_Properties.Contains(PropertyConstants.ImageAlign);
		}

		protected virtual bool ShouldSerializeTextOrientation()
		{
			return m_Properties.Contains(PropertyConstants.TextOrientation);
		}

		protected virtual bool ShouldSerializeText()
		{
			return m_Properties.Contains(PropertyConstants.Text);
		}

		protected virtual bool ShouldSerializeTooltipText()
		{
			return m_Properties.Contains(PropertyConstants.TooltipText);
		}

		protected virtual bool ShouldSerializeTextAlign()
		{
			return m_Properties.Contains(PropertyConstants.TextAlign);
		}

		protected virtual bool ShouldSerializeContentAlign()
		{
			return m_Properties.Contains(PropertyConstants.ContentAlign);
		}

		protected virtual bool ShouldSerializeFont()
		{
			return m_Properties.Contains(PropertyConstants.Font);
		}

		protected virtual bool ShouldSerializeForeColor()
		{
			return m_Properties.Contains(PropertyConstants.ForeColor);
		}

		protected virtual bool ShouldSerializeBackColor()
		{
			return m_Properties.Contains(PropertyConstants.BackColor);
		}

		protected virtual bool ShouldSerializeItemStyle()
		{
			return m_Properties.Contains(PropertyConstants.ItemStyle);
		}

		protected virtual bool ShouldSerializeTextRenderMode()
		{
			return m_Properties.Contains(PropertyConstants.TextRenderMode);
		}

		protected virtual bool ShouldSerializeImageIndex()
		{
			return m_Properties.Contains(PropertyConstants.ImageIndex);
		}
		protected virtual bool ShouldSerializeImageTextSpacing()
		{
			return m_Properties.Contains(PropertyConstants.ImageTextSpacing);
		}

		protected virtual bool ShouldSerializeImageTextRelation()
		{
			return m_Properties.Contains(PropertyConstants.ImageTextRelation);
		}

		protected virtual bool ShouldSerializeImageAlpha()
		{
			return m_Properties.Contains(PropertyConstants.ImageAlpha);
		}

		protected virtual bool ShouldSerializeTextMargins()
		{
			// The margins object decides for itself whether it differs from its defaults.
			return NUISystem.ShouldSerializeObject(m_TextMargins);
		}
		protected virtual bool ShouldSerializeParagraphAlign()
		{
			return m_Properties.Contains(PropertyConstants.ParagraphAlign);
		}

		protected virtual bool ShouldSerializeTextRenderingHint()
		{
			return m_Properties.Contains(PropertyConstants.TextRenderingHint);
		}

		#endregion
		#endregion

		#endregion

		#region Fields
        internal ItemStyle m_ItemStyle = ItemStyle.Default;
		/// <summary>
		/// Null selects NUIItemLayout.Default in GetRenderCache; set through LayoutHelper so the
		/// size is marked dirty.
		/// </summary>
		internal NUIItemLayout m_Layout = null;
		/// <summary>
		/// Consulted by every property getter when no local value exists; null means the getters go
		/// straight to their defaults.
		/// </summary>
		internal INPropertyMaster m_PropertySource;
		/// <summary>
		/// Kept so the identical delegate reaches both ImageAnimator.Animate and StopAnimate.
		/// </summary>
		internal EventHandler m_ImageFrameChangedEH;
		/// <summary>
		/// Filled by the layout in GetRenderCache and read by the render and bounds methods; its
		/// contents are current only after a recalculation since the last change.
		/// </summary>
		internal NUIItemRenderCache m_RenderCache;
		internal NPadding m_TextMargins = null;

		/// <summary>
		/// Excluded from serialization; set to Size.Empty in InitializeDefault.
		/// </summary>
		[NonSerialized] internal Size m_CachedSize;

        /// <summary>
        /// Shared by all items as both the ImageSize fallback and the value that clears a local
        /// ImageSize entry.
        /// </summary>
        internal static System.Drawing.Size DefaultImageSize = new System.Drawing.Size(16, 16);

		#endregion
	}
	#endregion
}
