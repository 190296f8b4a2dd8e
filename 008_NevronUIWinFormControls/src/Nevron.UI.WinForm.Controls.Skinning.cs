using System;
using System.IO;
using System.Drawing;
using System.Security;
using System.Reflection;
using System.Collections;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.Runtime.InteropServices;

using Nevron.Utility;
using Nevron.UI;
using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>Imitates a color table that can render with custom colors.
	/// </summary>
	[Serializable()]
	public partial class NColorTable
	{
		#region Construction

		/// <summary>
		/// Default constructor.
		/// </summary>
		public NColorTable()
		{
			// Create must run first. SetDefault only touches fields that already hold an
			// NColorInfo instance.
			Create();
			SetDefault(true);
		}

		/// <summary>
		/// Creates the color table.
		/// </summary>
		internal void Create()
		{
			m_Border = new NColorInfo();
			m_Caption = new NColorInfo();
			m_CaptionText = new NColorInfo();
			m_CheckedDark = new NColorInfo();
			m_CheckedLight = new NColorInfo();
			m_Control = new NColorInfo();
			m_ControlBorder = new NColorInfo();
			m_ControlDark = new NColorInfo();
			m_ControlLight = new NColorInfo();
			m_ControlText = new NColorInfo();
			m_Highlight = new NColorInfo();
			m_HighlightText = new NColorInfo();
			m_HighlightLight = new NColorInfo();
			m_HighlightDark = new NColorInfo();
			m_Menu = new NColorInfo();
			m_MenuText = new NColorInfo();
			m_PressedLight = new NColorInfo();
			m_PressedDark = new NColorInfo();
			m_SelectedBorder = new NColorInfo();
			m_Window = new NColorInfo();
			m_WindowText = new NColorInfo();

			// No colour scheme sets these (the track bar shaft is drawn in ControlDark, a grouper's
			// header in Caption and CaptionText), so they start from the system colours.
			m_ControlDark.DefaultColor = SystemColors.ControlDark;
			m_Caption.DefaultColor = SystemColors.ActiveCaption;
			m_CaptionText.DefaultColor = SystemColors.ActiveCaptionText;
		}

		#endregion

		#region Public Members

		#region Color table colors

		/// <summary>Gets or sets the default border color.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the border color.")]
		public Color Border
		{
			get { return m_Border.Color; }
			set 
			{ 
				// The value is written to both DefaultColor and CustomColor. That way it is in
				// place whichever of the two the entry is set to use.
				m_Border.DefaultColor = value; 
				m_Border.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeBorder()
		{
			// Designer serialization finds this method by name through reflection, so it can stay
			// private. Only colours with IsDefault false are written out.
			return ShouldSerializeColor(m_Border);
		}

		/// <summary>Gets or sets the default caption color.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the caption color.")]
		public Color Caption
		{
			get { return m_Caption.Color; }
			set 
			{ 
				m_Caption.DefaultColor = value; 
				m_Caption.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeCaption()
		{
			return ShouldSerializeColor(m_Caption);
		}

		/// <summary>Gets or sets the default caption text color.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the caption text color.")]
		public Color CaptionText
		{
			get { return m_CaptionText.Color; }
			set 
			{ 
				m_CaptionText.DefaultColor = value; 
				m_CaptionText.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeCaptionText()
		{
			return ShouldSerializeColor(m_CaptionText);
		}

		/// <summary>Gets or sets the default control background color.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the control background color.")]
		public Color Control
		{
			get { return m_Control.Color; }
			set 
			{ 
				m_Control.DefaultColor = value; 
				m_Control.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeControl()
		{
			return ShouldSerializeColor(m_Control);
		}

		/// <summary>Gets or sets the default control border color.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the control border color.")]
		public Color ControlBorder
		{
			get { return m_ControlBorder.Color; }
			// Like the other colour setters, this one writes both DefaultColor and CustomColor.
			set 
			{ 
				m_ControlBorder.DefaultColor = value; 
				m_ControlBorder.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeControlBorder()
		{
			return ShouldSerializeColor(m_ControlBorder);
		}

		/// <summary>
		/// Gets or sets the begin color of the background gradient.
		/// </summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the begin color of the background gradient")]
		public Color ControlLight
		{
			get { return m_ControlLight.Color; }
			set 
			{ 
				m_ControlLight.DefaultColor = value; 
				m_ControlLight.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeControlLight()
		{
			return ShouldSerializeColor(m_ControlLight);
		}

		/// <summary>
		/// Gets or sets the end color of the background gradient.
		/// </summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the end color of the background gradient")]
		public Color ControlDark
		{
			get { return m_ControlDark.Color; }
			set 
			{ 
				m_ControlDark.DefaultColor = value; 
				m_ControlDark.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeControlDark()
		{
			return ShouldSerializeColor(m_ControlDark);
		}

		/// <summary>
		/// Gets or sets the default text color.
		/// </summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the default text color.")]
		public Color ControlText
		{
			get { return m_ControlText.Color; }
			set 
			{ 
				m_ControlText.DefaultColor = value; 
				m_ControlText.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeControlText()
		{
			return ShouldSerializeColor(m_ControlText);
		}

		/// <summary>Gets or sets the highlight color.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the highlight color.")]
		public Color Highlight
		{
			get { return m_Highlight.Color; }
			set 
			{ 
				m_Highlight.DefaultColor = value; 
				m_Highlight.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeHighlight()
		{
			return ShouldSerializeColor(m_Highlight);
		}

		/// <summary>Gets or sets the selected text color.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the selected text color.")]
		public Color HighlightText
		{
			get { return m_HighlightText.Color; }
			set 
			{ 
				m_HighlightText.DefaultColor = value; 
				m_HighlightText.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeHighlightText()
		{
			return ShouldSerializeColor(m_HighlightText);
		}

		/// <summary>Gets or sets the end color of the hover(select) gradient.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the end color of the hover(select) gradient.")]
		public Color HighlightLight
		{
			get { return m_HighlightLight.Color; }
			set 
			{ 
				m_HighlightLight.DefaultColor = value; 
				m_HighlightLight.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeHighlightLight()
		{
			return ShouldSerializeColor(m_HighlightLight);
		}

		/// <summary>Gets or sets the end color of the hover(select) gradient.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the end color of the hover(select) gradient.")]
		public Color HighlightDark
		{
			get { return m_HighlightDark.Color; }
			set 
			{ 
				m_HighlightDark.DefaultColor = value; 
				m_HighlightDark.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeHighlightDark()
		{
			return ShouldSerializeColor(m_HighlightDark);
		}

		/// <summary>
		/// Gets or sets the begin color of the push gradient.
		/// </summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the begin color of the push gradient.")]
		public Color PressedLight
		{
			get { return m_PressedLight.Color; }
			set 
			{ 
				m_PressedLight.DefaultColor = value; 
				m_PressedLight.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializePressedLight()
		{
			return ShouldSerializeColor(m_PressedLight);
		}

		/// <summary>
		/// Gets or sets the end color of the push gradient.
		/// </summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the end color of the push gradient.")]
		public Color PressedDark
		{
			get { return m_PressedDark.Color; }
			set 
			{ 
				m_PressedDark.DefaultColor = value; 
				m_PressedDark.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializePressedDark()
		{
			return ShouldSerializeColor(m_PressedDark);
		}

		/// <summary>Gets or sets the default menu background color.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the menu background color.")]
		public Color Menu
		{
			get { return m_Menu.Color; }
			set 
			{ 
				m_Menu.DefaultColor = value; 
				m_Menu.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeMenu()
		{
			return ShouldSerializeColor(m_Menu);
		}

		/// <summary>Gets or sets the default menu text color.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the menu text color.")]
		public Color MenuText
		{
			get { return m_MenuText.Color; }
			set 
			{ 
				m_MenuText.DefaultColor = value; 
				m_MenuText.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeMenuText()
		{
			return ShouldSerializeColor(m_MenuText);
		}

		/// <summary>Gets or sets the default selected border color.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the selected border color.")]
		public Color SelectedBorder
		{
			get { return m_SelectedBorder.Color; }
			set 
			{ 
				m_SelectedBorder.DefaultColor = value; 
				m_SelectedBorder.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeSelectedBorder()
		{
			return ShouldSerializeColor(m_SelectedBorder);
		}

		/// <summary>Gets or sets the default background color of a window.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the background color of a window.")]
		public Color Window
		{
			get { return m_Window.Color; }
			set 
			{ 
				m_Window.DefaultColor = value; 
				m_Window.CustomColor = value;
			}
		}
		
		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeWindow()
		{
			return ShouldSerializeColor(m_Window);
		}

		/// <summary>Gets or sets the default foreground color of a window.</summary>
		[System.Xml.Serialization.XmlIgnore()]
		[System.ComponentModel.Description("Gets or sets the foreground color of a window.")]
		public Color WindowText
		{
			get { return m_WindowText.Color; }
			set 
			{ 
				m_WindowText.DefaultColor = value; 
				m_WindowText.CustomColor = value;
			}
		}

		/// <summary>Indicates whether default color should be serialized.</summary>
		private bool ShouldSerializeWindowText()
		{
			return ShouldSerializeColor(m_WindowText);
		}
		#endregion

		#region ColorInfo Integer

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int Control_Int
		{
			// ToArgb packs alpha into the high byte. For example, opaque blue gives 0xFF0000FF,
			// which is -16776961 as an int.
			get { return this.m_Control.Color.ToArgb(); }
			set 
			{ 
				// FromArgb reverses ToArgb, so an int stored earlier restores the same ARGB
				// colour. These integer properties carry the colours through XML, because the
				// Color properties are marked XmlIgnore.
				Color c = Color.FromArgb(value);
				m_Control.DefaultColor = c;
				m_Control.CustomColor= c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int ControlLight_Int
		{
			get { return this.m_ControlLight.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_ControlLight.DefaultColor = c;
				m_ControlLight.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int ControlDark_Int
		{
			get { return this.m_ControlDark.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_ControlDark.DefaultColor = c;
				m_ControlDark.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int ControlText_Int
		{
			get { return this.m_ControlText.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_ControlText.DefaultColor = c;
				m_ControlText.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int Caption_Int
		{
			get { return this.m_Caption.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_Caption.DefaultColor = c;
				m_Caption.CustomColor = c;
			}
		}
		
		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int CaptionText_Int
		{
			get { return this.m_CaptionText.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_CaptionText.DefaultColor = c;
				m_CaptionText.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int Border_Int
		{
			get { return this.m_Border.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_Border.DefaultColor = c;
				m_Border.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int ControlBorder_Int
		{
			get { return this.m_ControlBorder.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_ControlBorder.DefaultColor = c;
				m_ControlBorder.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int SelectedBorder_Int
		{
			get { return this.m_SelectedBorder.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_SelectedBorder.DefaultColor = c;
				m_SelectedBorder.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int Highlight_Int
		{
			get { return this.m_Highlight.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_Highlight.DefaultColor = c;
				m_Highlight.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int HighlightText_Int
		{
			get { return this.m_HighlightText.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_HighlightText.DefaultColor = c;
				m_HighlightText.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int HighlightLight_Int
		{
			get { return this.m_HighlightLight.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_HighlightLight.DefaultColor = c;
				m_HighlightLight.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int HighlightDark_Int
		{
			get { return this.m_HighlightDark.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_HighlightDark.DefaultColor = c;
				m_HighlightDark.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int PressedLight_Int
		{
			get { return this.m_PressedLight.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_PressedLight.DefaultColor = c;
				m_PressedLight.CustomColor = c;
			}
		}
		
		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int PressedDark_Int
		{
			get { return this.m_PressedDark.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_PressedDark.DefaultColor = c;
				m_PressedDark.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int CheckedDark_Int
		{
			get { return this.m_CheckedDark.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_CheckedDark.DefaultColor = c;
				m_CheckedDark.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int CheckedLight_Int
		{
			get { return this.m_CheckedLight.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_CheckedLight.DefaultColor = c;
				m_CheckedLight.CustomColor = c;
			}
		}
		
		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int Window_Int
		{
			get { return this.m_Window.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_Window.DefaultColor = c;
				m_Window.CustomColor =  c;
			}
		}
		
		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int WindowText_Int
		{
			get { return this.m_WindowText.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_WindowText.DefaultColor = c;
				m_WindowText.CustomColor =  c;
			}
		}
		
		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int Menu_Int
		{
			get { return this.m_Menu.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_Menu.DefaultColor = c;
				m_Menu.CustomColor = c;
			}
		}

		/// <summary>Gets or sets the integer corresponding to the current color table color.</summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int MenuText_Int
		{
			get { return this.m_MenuText.Color.ToArgb(); }
			set 
			{ 
				Color c = Color.FromArgb(value);
				m_MenuText.DefaultColor = c;
				m_MenuText.CustomColor = c;
			}
		}
		#endregion

		#region Methods

		/// <summary>
		/// Resets the color table to the default .NET colors
		/// </summary>
		public void Reset()
		{
			// Only CustomColor is assigned. DefaultColor and IsDefault are left as they were.
			m_Border.CustomColor = SystemColors.ControlDarkDark;
			m_SelectedBorder.CustomColor = ControlPaint.Dark(SystemColors.Highlight);
			m_ControlText.CustomColor = SystemColors.ControlText;
			m_HighlightText.CustomColor = SystemColors.ControlText;
			m_Caption.CustomColor = SystemColors.ControlDarkDark;
			m_CaptionText.CustomColor = SystemColors.ControlLightLight;
			m_ControlLight.CustomColor = ControlPaint.LightLight(SystemColors.Control);
			m_ControlDark.CustomColor = SystemColors.Control;
			m_HighlightLight.CustomColor = 
				ControlPaint.LightLight(SystemColors.Highlight);
			m_HighlightDark.CustomColor = SystemColors.Highlight;
			m_PressedLight.CustomColor =  
				ControlPaint.Light(SystemColors.Highlight);
			m_PressedDark.CustomColor = 
				ControlPaint.Dark(SystemColors.Highlight);
			// The checked colours are taken from the pressed colours. This line must stay after
			// the two assignments above, or the checked colours would pick up stale values.
			m_CheckedDark.CustomColor = m_PressedDark.CustomColor;
			m_CheckedLight.CustomColor = m_PressedLight.CustomColor;
			m_Menu.CustomColor = SystemColors.Window;
			m_Control.CustomColor = SystemColors.Control;
			m_ControlBorder.CustomColor = SystemColors.ControlDark;
			m_Highlight.CustomColor = SystemColors.Highlight;
			m_MenuText.CustomColor = SystemColors.MenuText;
			m_Window.CustomColor = SystemColors.Window;
			m_WindowText.CustomColor = SystemColors.WindowText;
		}

		/// <summary>
		/// Sets whether a specific color info group should use the default value.
		/// </summary>
		/// <param name="isDefault">Whether the color info group should ignore any assigned colors and use the default System values.</param>
		public void SetDefault(bool isDefault)
		{
			// Reflection reaches every NColorInfo field, internal ones included. Any new colour
			// field therefore takes part automatically, with no change needed here.
			BindingFlags bf = BindingFlags.Instance | BindingFlags.Public |
				BindingFlags.NonPublic;
			FieldInfo[] finfos = GetType().GetFields(bf);

			object obj;
			NColorInfo info;
			foreach(FieldInfo finfo in finfos)
			{
				obj = finfo.GetValue(this);
				// Fields still holding null fail the is-test and are skipped. This is why the
				// constructor calls Create before SetDefault.
				if(obj is NColorInfo)
				{
					info = (NColorInfo)obj;
					info.IsDefault = isDefault;
				}
			}
		}

		/// <summary>
		/// Tells whether a specific color info group should be serialized
		/// </summary>
		/// <param name="info">NColorInfo</param>
		/// <returns>true if the color's IsDefault property is false; otherwise false.</returns>
		internal bool ShouldSerializeColor(NColorInfo info)
		{
			// Returns the reverse of IsDefault, so an entry that follows the system defaults is
			// never persisted.
			return !info.IsDefault;
		}

		#endregion

		#endregion

		#region Protected Members

		internal NColorInfo m_Border;
		internal NColorInfo m_SelectedBorder;
		internal NColorInfo m_ControlBorder;
		internal NColorInfo m_Caption;
		internal NColorInfo m_CaptionText;
		internal NColorInfo m_Control;
		internal NColorInfo m_ControlText;
		internal NColorInfo m_ControlLight;
		internal NColorInfo m_ControlDark;
		internal NColorInfo m_HighlightLight;
		internal NColorInfo m_HighlightDark;
		internal NColorInfo m_PressedLight;
		internal NColorInfo m_PressedDark;
		internal NColorInfo m_CheckedDark;
		internal NColorInfo m_CheckedLight;
		internal NColorInfo m_Menu;
		internal NColorInfo m_MenuText;
		internal NColorInfo m_Highlight;
		internal NColorInfo m_HighlightText;
		internal NColorInfo m_Window;
		internal NColorInfo m_WindowText;

		#endregion

		#region IEquitable

		/// <summary>
		/// Gets the hash code.
		/// </summary>
		public override int GetHashCode()
		{
			return base.GetHashCode ();
		}

		/// <summary>
		/// Tells whether two color tables are equal.
		/// </summary>
		/// <param name="obj">The colortable to compare to.</param>
		/// <returns>True if values are equal.</returns>
		public override bool Equals(object obj)
		{
			// Equality compares each colour entry by value, not by reference. GetHashCode,
			// however, stays the reference-based base implementation.
			if(!(obj is NColorTable))
				return false;

			NColorTable table = obj as NColorTable;

			BindingFlags bf = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
			FieldInfo[] finfos = GetType().GetFields(bf);
			
			NColorInfo info, ocinfo;
			object value;

			foreach(FieldInfo finfo in finfos)
			{
				value = finfo.GetValue(this);
				// Every instance field that is not a bool is cast to NColorInfo. Adding a field of
				// any other type would make this cast, and the one in Copy, throw.
				if(!(value is bool))
				{
					info = (NColorInfo)value;

					// The other table is read with the FieldInfo taken from this instance's type.
					// This relies on both tables having the same field layout.
					ocinfo = (NColorInfo)finfo.GetValue(table);
					if(!info.Equals (ocinfo))
					{
						return false;
					}
				}
			}

			return true;
		}

		/// <summary>
		/// Copies a color table.
		/// </summary>
		/// <param name="table">The colortable to copy from.</param>
		public void Copy(NColorTable table)
		{
			BindingFlags bf = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
			FieldInfo[] finfos = GetType().GetFields(bf);

			NColorInfo dest, origin;
			object value;

			foreach(FieldInfo finfo in finfos)
			{
				value = finfo.GetValue(this);
				if(!(value is bool))
				{
					dest = (NColorInfo)value;
					origin = (NColorInfo)finfo.GetValue(table);
					// All three parts are copied into the existing NColorInfo objects, so this
					// table never shares colour entries with the source table.
					dest.DefaultColor = origin.DefaultColor;
					dest.CustomColor = origin.CustomColor;
					dest.IsDefault = origin.IsDefault;
				}
			}
		}
		#endregion
	}

	/// <summary>
	/// NKeyboardManager allows control to subscrbe to and intercept events. 
	/// </summary>
	public sealed class NKeyboardManager : IMessageFilter
	{
		#region Singleton

		/// <summary>
		/// The single NKeyboardManager instance.
		/// </summary>
		public static readonly NKeyboardManager Instance = new NKeyboardManager ();

		/// <summary>
		/// Private so that Instance is the only manager, and all listeners share one message
		/// filter.
		/// </summary>
		private NKeyboardManager()
		{
			m_Listeners = new ArrayList();
			m_IsInitialized = false;
		}

		#endregion

		#region IMessageFilter Members

		/// <summary>
		/// Interface implementation.
		/// </summary>
		bool IMessageFilter.PreFilterMessage(ref Message m)
		{
			// Only keyboard messages from 0x0100 through 0x0108 are handled, which is the
			// WM_KEYDOWN to WM_KEYLAST range. Every other message passes straight through to the
			// application.
			if(m.Msg < 0x0100 || m.Msg > 0x0108)
				return false;
			int nListeners = m_Listeners.Count;
			if(nListeners == 0)
				return false;
			// WParam holds the virtual key code. The current modifier state is ORed in, so
			// listeners see combinations such as Ctrl+S as a single Keys value.
			Keys keyData = (Keys)((int)m.WParam | (int)Control.ModifierKeys);
			KeyEventArgs eArgs = new KeyEventArgs(keyData);
			INKeyboardListener postFilter;
			// Listeners are asked in the order they were added. The first one that returns true
			// stops the loop, and returning true from PreFilterMessage keeps the message from
			// reaching its target control.
			for(int i = 0; i < nListeners; i++)
			{
				postFilter = (INKeyboardListener)m_Listeners[i];
				if(postFilter.OnKeyPreview(eArgs, ref m))
				{
					return true;
				}
			}
			return false;
		}

		#endregion

		#region Public API

		/// <summary>
		/// Adds a listener to the key event stream.
		/// </summary>
		/// <param name="listener"></param>
		public void AddListener(INKeyboardListener listener)
		{
			// A listener is held at most once, so adding it twice does not make it receive events
			// twice.
			if(!m_Listeners.Contains(listener))
				m_Listeners.Add(listener);
			// The filter is registered with Application only on the first add, which keeps it from
			// being installed more than once.
			if(m_IsInitialized)
				return;
			Application.AddMessageFilter(this);
			m_IsInitialized = true;
		}

		/// <summary>
		/// Removes the listener to the key event stream.
		/// </summary>
		/// <param name="listener"></param>
		public void RemoveListener(INKeyboardListener listener)
		{
			if(m_Listeners.Contains(listener))
				m_Listeners.Remove(listener);
			// The filter is unregistered as soon as the list is empty, even when the listener
			// passed in was never present.
			if(m_Listeners.Count > 0)
				return;
			Application.RemoveMessageFilter(this);
			m_IsInitialized = false;
		}

		#endregion

		#region Protected Members
		internal ArrayList m_Listeners;
		internal bool m_IsInitialized;

		#endregion
	}

	/// <summary>
	/// NBitmapHelper allows creation of bitmaps with alpha channel 
	/// from external images or embedded resources files.
	/// </summary>
	public sealed class NBitmapHelper
	{
		#region Ctor

		private NBitmapHelper()
		{
		}

		#endregion

		#region Static instnace methods

		/// <summary>
		/// Gets a bitmap with alpha channel from external file.
		/// Works on 32bit systems only.
		/// </summary>
		/// <param name="fileName">string</param>
		/// <returns></returns>
		static public Bitmap FromFile(string fileName)
		{
			// A missing file throws before any native call. Failures from there on return null
			// instead of throwing, through the catch below.
			if(!File.Exists(fileName))
			{
				throw new ArgumentException("Specified file does not exist.");
			}
			try
			{
				const uint LR_LOADFROMFILE = 0x00000010;
				const uint LR_CREATEDIBSECTION = 0x00002000;

				// Passing zero for width and height loads the image at its own size.
				// LR_CREATEDIBSECTION asks for a DIB section, so the BITMAP filled in below
				// carries a bmBits pointer to the pixels. A device-dependent bitmap would leave
				// bmBits unset.
				IntPtr hBitmap = NUser32.LoadImage( IntPtr.Zero,fileName,
					0, 0, 0, 
					LR_LOADFROMFILE | LR_CREATEDIBSECTION);

				if(hBitmap == IntPtr.Zero)
				{
					Marshal.GetLastWin32Error();
					return null;
				}
				try
				{
					NGdi32.BITMAP bmp;
					bmp=new NGdi32.BITMAP();
					// Only the size, pixel depth and bmBits are used from here on. They decide both the dimensions
					// of the managed bitmap and where the pixel copy reads from.
					NGdi32.GetObjectBitmap(hBitmap,Marshal.SizeOf(bmp),ref bmp);
					if(bmp.bmBitsPixel != 32)
						return null;
  
					System.Drawing.Bitmap image0=new Bitmap(bmp.bmWidth,bmp.bmHeight);
					System.Drawing.Rectangle r=new Rectangle(0,0,bmp.bmWidth,bmp.bmHeight);
					// Cloning into Format32bppArgb makes LockBits in copy_argb32_bits expose exactly 4
					// bytes per pixel, which matches the copy loop.
					Bitmap image_tmp=image0;
					image0=image0.Clone(r,System.Drawing.Imaging.PixelFormat.Format32bppArgb);
					image_tmp.Dispose();

					copy_argb32_bits(ref image0,bmp.bmBits);
					return image0;
				}
				finally
				{
					NGdi32.DeleteObject(hBitmap);
				}
			}
			catch
			{
				return null;
			}
		}

		/// <summary>
		/// Gets a Bitmap with Alpha Channel from embedded resource.
		/// </summary>
		/// <param name="t">Type - used to locate the assembly to load from.</param>
		/// <param name="resourceName">string - the name of the embedded file</param>
		/// <returns>
		/// 32 bit Bitmap instance with full Alpha Channel support.
		/// </returns>
		static public Bitmap FromResource(Type t, string resourceName)
		{
			Assembly assembly = t.Assembly;
			// GetManifestResourceStream returns null when no resource has this exact name, which
			// includes the namespace prefix. The Bitmap constructor below then throws, so this
			// method throws rather than returning null.
			using(Stream stream = assembly.GetManifestResourceStream(resourceName))
			using(Bitmap bmp_tmp=new Bitmap(stream))
			{
				// GetHbitmap produces a GDI bitmap handle whose description is read the same way as in
				// FromFile, so both paths share copy_argb32_bits.
				IntPtr hbitmap=bmp_tmp.GetHbitmap(); 
				try
				{
					NGdi32.BITMAP bmp;
					bmp=new NGdi32.BITMAP();
					NGdi32.GetObjectBitmap(hbitmap,Marshal.SizeOf(bmp),ref bmp);
   
					System.Drawing.Bitmap image0=new Bitmap(bmp.bmWidth,bmp.bmHeight);
					System.Drawing.Rectangle r=new Rectangle(0,0,bmp.bmWidth,bmp.bmHeight);
					Bitmap image_tmp=image0;
					image0=image0.Clone(r,System.Drawing.Imaging.PixelFormat.Format32bppArgb);
					image_tmp.Dispose();

					copy_argb32_bits(ref image0,bmp.bmBits);
					return image0;
				}
				finally
				{
					NGdi32.DeleteObject(hbitmap);
				}
			}
		}

		#endregion

		#region Protected metods

		/// <summary>
		/// Copies raw 32-bit pixels from a bottom-up bitmap into a top-down locked bitmap. The byte
		/// order is kept as it is, four bytes per pixel. The source is read in one pass, and rows
		/// are written to the destination from the last row upward.
		/// </summary>
		static private unsafe void copy_argb32_bits(ref Bitmap bitmap,IntPtr bits)
		{
			int wb=bitmap.Width;
			int hb=bitmap.Height;

			System.Drawing.Rectangle r=new Rectangle(0,0,wb,hb);
			BitmapData bd=bitmap.LockBits(r,System.Drawing.Imaging.ImageLockMode.ReadWrite,System.Drawing.Imaging.PixelFormat.Format32bppArgb);

			int stride=bd.Stride;
			IntPtr scan0=bd.Scan0;

			byte * pscan0=(byte *)(void *)scan0; 
			// Starts at the last destination row. This assumes the stride is exactly wb*4, which
			// holds for Format32bppArgb because every row is already 4-byte aligned. For example,
			// with wb=10 and hb=3 the start offset is 10*4*2 = 80 bytes, the beginning of row 2.
			pscan0=pscan0+wb*4*(hb-1);
			
			byte *pbmp_bits=(byte *)(void *)bits;
			// The source must hold at least wb*hb*4 readable bytes. The loop has no bounds check
			// against the real size of the buffer.
			for(int y=0;y<hb;y++)
			{
				for(int x=0;x<wb;x++)
				{
					*pscan0=*pbmp_bits; pscan0++;pbmp_bits++;
					*pscan0=*pbmp_bits; pscan0++;pbmp_bits++;
					*pscan0=*pbmp_bits; pscan0++;pbmp_bits++;
					*pscan0=*pbmp_bits; pscan0++;pbmp_bits++;
				}
				// Writing one row moved the pointer forward by wb*4, so subtracting wb*2*4 lands
				// on the start of the previous row. In the 10x3 example, the pointer reaches 120
				// after row 2, and 120-80 = 40, which is the start of row 1.
				pscan0=pscan0-wb*2*4;
			}
			bitmap.UnlockBits(bd);
		}

		#endregion
	}
}
