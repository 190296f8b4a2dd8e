/*
 * Represents one entry of an NListBox, holding its text, image index, checked state, optional
 * height and image size. Runtime state such as the owning list, bounds, tag and selection flags is
 * marked non-serialized, so only display settings travel through serialization. Once the item is
 * attached to a list, property setters invalidate either the whole list or just the item's bounds
 * so it repaints. Measure supplies the per-item height, falling back to the list's ItemHeight when
 * none is set.
 */
namespace Nevron.UI.WinForm.Controls
{
[System.Serializable]
public partial class NListBoxItem : INImageListProvider, System.ICloneable
{
	#region Private Fields
	/// <summary>
	/// Non-serialized fields are reset to their type defaults (null, false, empty rectangle) after
	/// deserialization.
	/// </summary>
	[System.NonSerialized]
	internal object m_Tag;
	[System.NonSerialized]
	internal object m_DataBoundItem;
	[System.NonSerialized]
	internal NListBox m_List;
	[System.NonSerialized]
	internal System.Drawing.Rectangle m_Bounds;
	[System.NonSerialized]
	internal bool m_bSelected;
	[System.NonSerialized]
	internal bool m_bFocused;
	[System.NonSerialized]
	internal bool m_bHot;

	internal int m_iImageIndex;
	/// <summary>
	/// Zero means Measure falls back to the list's ItemHeight.
	/// </summary>
	internal int m_iHeight;
	internal string m_sText;
	internal bool m_bChecked;
	internal System.Drawing.Size m_ImageSize;

	#endregion

	#region Constructors and Disposer
	/// <summary>
	/// Given another NListBoxItem, copies only image index, text and checked state; Tag, height and
	/// ImageSize keep Init's defaults. Given any other object it becomes the Tag, and a string also
	/// becomes the text, so new NListBoxItem(42) reports Text "42".
	/// </summary>
	public NListBoxItem(object o)
		: this()
	{
		if(!(o is NListBoxItem))
		{
			if(o is string)
			{
				m_sText = (string)o;
			}

			m_Tag = o;
			return;
		}

		NListBoxItem item = (NListBoxItem)o;
		
		m_iImageIndex = item.m_iImageIndex;
		m_sText = item.m_sText;
		m_bChecked = item.m_bChecked;
	}

	public NListBoxItem()
	{
		Init();
	}

	public NListBoxItem(int imageIndex, string text)
		: this()
	{
		m_iImageIndex = imageIndex;
		m_sText = text;
	}

	public NListBoxItem(int imageIndex, string text, bool check)
		: this()
	{
		m_iImageIndex = imageIndex;
		m_sText = text;
		m_bChecked = check;
	}

	public NListBoxItem(int height, int imageIndex, string text, bool check)
		: this()
	{
		m_iHeight = height;
		m_iImageIndex = imageIndex;
		m_sText = text;
		m_bChecked = check;
	}
	#endregion

	#region Properties

	[System.ComponentModel.Browsable(false)]
	[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public System.Windows.Forms.ImageList ImageList
	{
		get
		{
			if(m_List == null)
				return null;
			
			return m_List.m_ImageList;
		}
		set
		{
		}
	}
	#endregion

	#region ICloneable
	/// <summary>
	/// Goes through the copy constructor, so the clone carries only image index, text and checked
	/// state.
	/// </summary>
	public object Clone()
	{
		return new NListBoxItem(this);
	}
	#endregion
	
	#region Methods
	
	/// <summary>
	/// Runs from the parameterless constructor, so an override executes before a derived class's
	/// constructor body; text and checked state are left untouched.
	/// </summary>
	protected internal virtual void Init()
	{
		m_iHeight = 0;
		m_iImageIndex = -1;
		m_bFocused = false;
		m_bSelected = false;
		m_ImageSize = System.Drawing.Size.Empty;
	}

	protected internal virtual void Paint(System.Drawing.Graphics g)
	{
	}

	/// <summary>
	/// With no owning list, e.ItemHeight is left as given. Example: height 0 with list ItemHeight
	/// 16 yields 16; height 24 yields 24.
	/// </summary>
	protected internal virtual void Measure(System.Windows.Forms.MeasureItemEventArgs e)
	{
		if(m_List == null)
			return;

		e.ItemHeight = (m_iHeight != 0) ? m_iHeight : m_List.ItemHeight;
	}	

	public override string ToString()
	{
		return this.Text;
	}	

	#endregion

	#region Public Properties

	[System.ComponentModel.Browsable(false)]
	[System.ComponentModel.Description("Gets or sets the object that is accosiated with this item.")]
	[System.ComponentModel.DefaultValue(null)]
	public object Tag
	{
		get
		{
			return m_Tag;
		}
		set
		{
			m_Tag = value;
		}
	}

	[System.ComponentModel.Category("Nevron.ListBoxItem")]
	[System.ComponentModel.DefaultValue("NlistBoxItem")]
	[System.ComponentModel.Description("Gets or sets the text that is accosiated with this item.")]
	public string Text
	{
		// Explicit text wins, then the Tag's string, then the literal default.
		get
		{
			if(m_sText != null) 
				return m_sText;
			
			if(m_Tag != null)
				return m_Tag.ToString();

			return "NlistBoxItem";
		}
		set
		{
			m_sText = value;
		}
	}

	[System.ComponentModel.Category("Nevron.ListBoxItem")]
	[System.ComponentModel.Editor(typeof(Nevron.UI.WinForm.Controls.NListBoxItemImageIndexEditor), typeof(System.Drawing.Design.UITypeEditor))]
	[System.ComponentModel.DefaultValue(-1)]
	[System.ComponentModel.Description("Gets or sets the image index that is accosiated with this item.")]
	public int ImageIndex
	{
		get
		{
			return m_iImageIndex;
		}
		set
		{
			// Image index and Height changes invalidate the whole list and its children, while
			// Checked and ImageSize repaint only this item's bounds.
			m_iImageIndex = value;

			if(m_List != null)
				m_List.Invalidate(true);
		}
	}

	[System.ComponentModel.Category("Nevron.ListBoxItem")]
	[System.ComponentModel.DefaultValue(false)]
	[System.ComponentModel.Description("Gets or sets a value whether the item is checked.")]
	public bool Checked
	{
		get
		{
			return m_bChecked;
		}
		set
		{
			m_bChecked = value;

			if(m_List != null)
				m_List.Invalidate(m_Bounds);
		}
	}

	[System.ComponentModel.Category("Nevron.ListBoxItem")]
	[System.ComponentModel.Description("Gets or sets the size into which to draw item image. By default if no size is specified the one from the parent listbox is used.")]
	public System.Drawing.Size ImageSize
	{
		get
		{
			return m_ImageSize;
		}
		set
		{
			// The equality test runs before clamping, so each side is forced to at least 4:
			// setting (2, 10) stores (4, 10).
			if(m_ImageSize == value)
				return;

			value.Width = System.Math.Max(4, value.Width);
			value.Height = System.Math.Max(4, value.Height);
			m_ImageSize = value;

			if(m_List != null)
				m_List.Invalidate(m_Bounds);
		}
	}

	[Nevron.Utility.NObfuscatorVisibleAttribute(false)]
	private bool ShouldSerializeImageSize()
	{
		// Because the setter clamps to at least 4x4, once a size is set it can't return to Empty
		// through this property.
		return m_ImageSize != System.Drawing.Size.Empty;
	}

	[System.ComponentModel.Browsable(false)]
	public bool Focused
	{
		get
		{
			return m_bFocused;
		}
	}

	[System.ComponentModel.Browsable(false)]
	public NListBox ListBox
	{
		get
		{
			return m_List;
		}
	}

	[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
	[System.ComponentModel.Browsable(false)]
	public int Index
	{
		get
		{
			if(m_List == null)
				return -1;

			// A linear search of the list's items; -1 when detached.
			return m_List.Items.IndexOf(this);
		}
	}

	[System.ComponentModel.DefaultValue(0)]
	[System.ComponentModel.Description("Gets or sets the height of the item. If 0 height is ItemHeight value of the parent list box.")]
	[System.ComponentModel.Category("Nevron.ListBoxItem")]
	public int Height
	{
		get
		{
			return m_iHeight;
		}
		set
		{
			// Zero is accepted and means the list's ItemHeight is used.
			if(value < 0)
				throw new System.ArgumentException("Height cannot be negative.");

			m_iHeight = value;
			if(m_List != null)
				m_List.Invalidate(true);
		}
	}
	#endregion
}
}
