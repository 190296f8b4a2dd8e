using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// An owner-drawn list box of NListBoxItems: each item is measured by itself and drawn by the
	/// list's NListBoxRenderer (image column on the left, check marks, focus rectangle), in the
	/// colours of the list's palette. Clicking an item's check box (or the item, with CheckOnClick)
	/// toggles it and raises ItemChecked.
	/// </summary>
	[ToolboxItem(true)]
	[DefaultEvent("SelectedIndexChanged")]
	public class NListBox : ListBox, INRendererProvider, INImageListProvider, INUpdateable
	{
		public NListBox()
		{
			m_ImageSize = new Size(16, 16);
			m_CheckStyle = CheckStyle.Standard;
			m_MarkStyle = ListMarkStyle.CheckBox;
			m_ColumnOnLeft = true;
			m_bDrawFocusRect = true;
			m_nDefaultImageIndex = -1;
			m_Border = new NControlBorder(this);

			DrawMode = DrawMode.OwnerDrawVariable;
			ItemHeight = 20;

			m_Renderer = CreateRendererCore();
		}

		#region Renderer and palette

		/// <summary>
		/// Creates the renderer that draws the items; the coloured and font lists draw their own.
		/// </summary>
		protected virtual NListBoxRenderer CreateRendererCore()
		{
			return new NListBoxRenderer(this);
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NUIRenderer Renderer
		{
			get { return m_Renderer; }
			set
			{
				NListBoxRenderer renderer = value as NListBoxRenderer;
				if (renderer == null)
					throw new ArgumentException("An NListBox needs an NListBoxRenderer.");

				m_Renderer = renderer;
				Invalidate();
			}
		}

		[Category("Nevron.PaletteProvider")]
		public NPalette Palette
		{
			get { return m_Renderer.Palette; }
			set
			{
				if (value == null)
					throw new ArgumentException("You may not assign null as Palette.");

				value.m_PaletteInheritance = m_Renderer.m_Palette.m_PaletteInheritance;
				m_Renderer.Palette = value;
				Invalidate();
			}
		}

		[Category("Nevron.PaletteProvider")]
		[DefaultValue(PaletteInheritance.All)]
		public PaletteInheritance PaletteInheritance
		{
			get { return m_Renderer.m_Palette.m_PaletteInheritance; }
			set { m_Renderer.m_Palette.m_PaletteInheritance = value; }
		}

		public virtual void ApplyPalette(NPalette palette)
		{
			if (palette != null)
				m_Renderer.m_Palette.Copy(palette);

			BackColor = m_Renderer.m_Palette.m_ColorTable.MenuBack.Color;
			Invalidate();
		}

		#endregion

		#region Items

		protected override ListBox.ObjectCollection CreateItemCollection()
		{
			return new NListBoxItemCollection(this);
		}

		[Category("Nevron.ListBox")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public new NListBoxItemCollection Items
		{
			get { return (NListBoxItemCollection)base.Items; }
		}

		[Browsable(false)]
		public NListBoxItem[] CheckedItems
		{
			get { return Items.CheckedItems; }
		}

		protected virtual bool ShouldSerializeItems()
		{
			return Items.Count != 0;
		}

		/// <summary>
		/// The image of the item: its own index (or the list's default one) in the list's image list.
		/// </summary>
		public virtual Image GetImage(NListBoxItem item)
		{
			if (m_ImageList == null || item == null)
				return null;

			int index = item.ImageIndex >= 0 ? item.ImageIndex : m_nDefaultImageIndex;
			if (index < 0 || index >= m_ImageList.Images.Count)
				return null;

			return m_ImageList.Images[index];
		}

		/// <summary>
		/// Whether the renderer frames the item (the hovered item of the lists).
		/// </summary>
		protected internal virtual bool ShouldDrawItemRect(NListBoxItem item)
		{
			return item.m_bHot;
		}

		/// <summary>
		/// Puts an item for each member of the enumeration in the list (with a space before each
		/// capital of the name when asked); the item's value is the member.
		/// </summary>
		public virtual void FillFromEnum(Type enumType, bool spacesBeforeUppers)
		{
			BeginUpdate();
			Items.Clear();
			foreach (object value in Enum.GetValues(enumType))
			{
				string text = value.ToString();
				if (spacesBeforeUppers)
					text = NStringHelper.InsertSpacesBeforeUppers(text);

				NListBoxItem item = new NListBoxItem(value);
				item.Text = text;
				Items.Add(item);
			}
			EndUpdate();
		}

		/// <summary>
		/// Takes the settings and copies of the items of another list.
		/// </summary>
		public virtual void UpdateFrom(object from)
		{
			NListBox list = from as NListBox;
			if (list == null)
				return;

			BeginUpdate();
			m_ImageList = list.m_ImageList;
			m_ImageSize = list.m_ImageSize;
			m_CheckBoxes = list.m_CheckBoxes;
			m_CheckOnClick = list.m_CheckOnClick;
			m_CheckStyle = list.m_CheckStyle;
			m_MarkStyle = list.m_MarkStyle;
			m_ColumnOnLeft = list.m_ColumnOnLeft;
			m_bDrawFocusRect = list.m_bDrawFocusRect;
			m_nDefaultImageIndex = list.m_nDefaultImageIndex;
			ItemHeight = list.ItemHeight;

			Items.Clear();
			foreach (NListBoxItem item in list.Items)
				Items.Add(item.Clone());
			EndUpdate();
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets the border drawn around the list.
		/// </summary>
		[Browsable(false)]
		public NControlBorder Border
		{
			get { return m_Border; }
		}

		[Category("Nevron.ListBox")]
		[DefaultValue(null)]
		public ImageList ImageList
		{
			get { return m_ImageList; }
			set
			{
				m_ImageList = value;
				Invalidate();
			}
		}

		[Category("Nevron.ListBox")]
		public Size ImageSize
		{
			get { return m_ImageSize; }
			set
			{
				m_ImageSize = value;
				Invalidate();
			}
		}

		[Category("Nevron.ListBox")]
		[DefaultValue(false)]
		public bool CheckBoxes
		{
			get { return m_CheckBoxes; }
			set
			{
				m_CheckBoxes = value;
				Invalidate();
			}
		}

		[Category("Nevron.ListBox")]
		[DefaultValue(false)]
		public bool CheckOnClick
		{
			get { return m_CheckOnClick; }
			set { m_CheckOnClick = value; }
		}

		[Category("Nevron.ListBox")]
		[DefaultValue(CheckStyle.Standard)]
		public CheckStyle CheckStyle
		{
			get { return m_CheckStyle; }
			set
			{
				m_CheckStyle = value;
				Invalidate();
			}
		}

		[Category("Nevron.ListBox")]
		[DefaultValue(ListMarkStyle.CheckBox)]
		public ListMarkStyle MarkStyle
		{
			get { return m_MarkStyle; }
			set
			{
				m_MarkStyle = value;
				Invalidate();
			}
		}

		[Category("Nevron.ListBox")]
		[DefaultValue(true)]
		public bool ColumnOnLeft
		{
			get { return m_ColumnOnLeft; }
			set
			{
				m_ColumnOnLeft = value;
				Invalidate();
			}
		}

		/// <summary>
		/// A renderer that draws the left column instead of the list's own; none by default.
		/// </summary>
		[Browsable(false)]
		[DefaultValue(null)]
		public NListBoxRenderer ColumnLeftRenderer
		{
			get { return m_ColumnLeftRenderer; }
			set { m_ColumnLeftRenderer = value; }
		}

		[Category("Nevron.ListBox")]
		[DefaultValue(true)]
		public bool DrawFocusRect
		{
			get { return m_bDrawFocusRect; }
			set
			{
				m_bDrawFocusRect = value;
				Invalidate();
			}
		}

		[Category("Nevron.ListBox")]
		public event NListBoxItemCheckedEventHandler ItemChecked
		{
			add { Events.AddHandler(EVENT_ITEM_CHECKED, value); }
			remove { Events.RemoveHandler(EVENT_ITEM_CHECKED, value); }
		}

		protected virtual void OnItemChecked(NListBoxItemCheckEventArgs e)
		{
			NListBoxItemCheckedEventHandler handler = Events[EVENT_ITEM_CHECKED] as NListBoxItemCheckedEventHandler;
			if (handler != null)
				handler(this, e);
		}

		#endregion

		#region Drawing and input

		protected override void OnMeasureItem(MeasureItemEventArgs e)
		{
			base.OnMeasureItem(e);

			if (e.Index < 0 || e.Index >= Items.Count)
				return;

			Items[e.Index].Measure(e);
		}

		protected override void OnDrawItem(DrawItemEventArgs e)
		{
			base.OnDrawItem(e);

			if (e.Index < 0 || e.Index >= Items.Count)
				return;

			NListBoxItem item = Items[e.Index];
			item.m_List = this;
			item.m_Bounds = e.Bounds;
			item.m_bSelected = (e.State & DrawItemState.Selected) != 0;
			item.m_bFocused = (e.State & DrawItemState.Focus) != 0;
			item.m_bHot = item.m_bSelected;

			m_Renderer.DrawItem(e.Graphics, item);
		}

		/// <summary>
		/// The check box of an item in list coordinates (as the renderer places it).
		/// </summary>
		internal Rectangle GetCheckRect(NListBoxItem item)
		{
			if (!m_CheckBoxes)
				return Rectangle.Empty;

			Rectangle r = GetItemRectangle(Items.IndexOf(item));
			return new Rectangle(r.Left + 2, r.Top + (r.Height - 14) / 2, 14, 14);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);

			if (!m_CheckBoxes || e.Button != MouseButtons.Left)
				return;

			int index = IndexFromPoint(e.X, e.Y);
			if (index < 0 || index >= Items.Count)
				return;

			NListBoxItem item = Items[index];
			if (!m_CheckOnClick && !GetCheckRect(item).Contains(e.X, e.Y))
				return;

			item.Checked = !item.Checked;
			OnItemChecked(new NListBoxItemCheckEventArgs(item, item.Checked));
		}

		internal void CreateHandleInternal()
		{
			CreateHandle();
		}

		internal void DestroyHandleInternal()
		{
			DestroyHandle();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && m_Renderer != null)
				m_Renderer.Dispose();

			m_bDisposed = true;
			base.Dispose(disposing);
		}

		#endregion

		#region Fields

		internal NListBoxRenderer m_Renderer;
		internal NListBoxRenderer m_ColumnLeftRenderer;
		internal ImageList m_ImageList;
		internal Size m_ImageSize;
		internal bool m_CheckBoxes;
		internal bool m_CheckOnClick;
		internal CheckStyle m_CheckStyle;
		internal ListMarkStyle m_MarkStyle;
		internal bool m_ColumnOnLeft;
		internal bool m_bDrawFocusRect;
		internal int m_nDefaultImageIndex;
		internal NControlBorder m_Border;
		internal bool m_bDisposed;

		private static readonly object EVENT_ITEM_CHECKED = new object();

		#endregion
	}
}
