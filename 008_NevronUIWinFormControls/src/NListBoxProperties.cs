using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.Serialization;
using System.Drawing.Design;
using System.Security.Permissions;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	#region NListBoxProperties

	/// <summary>
	/// Class exposing design-time properties for the NListBox.
	/// </summary> 
	[TypeConverter(typeof(ExpandableObjectConverter))]
	[Serializable]
	public class NListBoxProperties : ISerializable, INImageListProvider
	{
		#region Fields
		[NonSerialized]
		internal NListBox m_List;

		internal CheckStyle checkStyleValue;
		internal bool checkBoxesEnabled;
		internal bool checkOnClickEnabled;
		internal bool columnOnLeftEnabled;
		internal bool multiColumnEnabled;
		internal int defaultImageIndexValue;
		internal int horizontalExtentValue;
		internal int itemHeightValue;
		internal bool hScrollBarEnabled;
		internal bool scrollAlwaysVisibleEnabled;
		internal bool m_bSorted;
		internal int columnWidthValue;
		#endregion

        #region Constructors
        /// <summary>
        /// Default constructor
        /// </summary>
        public NListBoxProperties()
        {
            InitDefaultValues();
        }

        /// <summary>
        /// Constructor accepting the list
        /// </summary>
        /// <param name="list">The list whos properties will be exposed</param>
        public NListBoxProperties(NListBox list)
            : this()
        {
            // Set before copying, so the properties that read the list have a target.
            m_List = list;

            // copy the list values
            CopyValuesFromList(list);
        }
        #endregion

        #region Methods
        /// <summary>
        /// Callback from INImageListProvider interface.
        /// Returns the image list of the list.
        /// </summary>
        /// <value></value>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ImageList ImageList
        {
            // Returns null when no list is attached. Assignments are ignored, because the image
            // list is read from the NListBox.
            get
            {
                if (m_List == null)
                    return null;

                return m_List.ImageList;
            }
            set
            {
            }
        }

        /// <summary>
        /// Copies the values of props to this NListBoxProperties
        /// </summary>
        /// <param name="props"></param>
        public void Copy(NListBoxProperties props)
        {
            // copy the members
            NUISystem.CopyFields(props, this);
            // Pushes the copied fields into the attached list. UpdateList does nothing when no
            // list is attached.
            UpdateList(m_List, this);
        }

        /// <summary>
        /// Updates the supplied NListBox
        /// </summary>
        /// <param name="props"></param>
        /// <param name="list"></param>
        public static void UpdateList(NListBox list, NListBoxProperties props)
        {
            if (list == null)
                return;

            // BeginUpdate/EndUpdate bracket the assignments so the list takes them as one batch.
            list.BeginUpdate();

            list.CheckBoxes = props.checkBoxesEnabled;
            list.CheckOnClick = props.checkOnClickEnabled;
            list.ColumnOnLeft = props.columnOnLeftEnabled;
            list.HorizontalScrollbar = props.hScrollBarEnabled;
            list.MultiColumn = props.multiColumnEnabled;
            list.ScrollAlwaysVisible = props.scrollAlwaysVisibleEnabled;
            list.Sorted = props.m_bSorted;
            list.ColumnWidth = props.columnWidthValue;
            list.HorizontalExtent = props.horizontalExtentValue;
            list.ItemHeight = props.itemHeightValue;
            list.CheckStyle = props.checkStyleValue;
            list.m_nDefaultImageIndex = props.defaultImageIndexValue;

            list.EndUpdate();
        }
        
        /// <summary>
        /// Initializes some fields to their default values
        /// </summary>
        internal void InitDefaultValues()
        {
            // These values match the DefaultValue attributes on the properties. Keep both in step,
            // since the designer persists only values that differ from the attribute.
            defaultImageIndexValue = -1;
            checkStyleValue = CheckStyle.Standard;
            checkBoxesEnabled = false;
            checkOnClickEnabled = false;
            columnOnLeftEnabled = true;
            hScrollBarEnabled = false;
            multiColumnEnabled = false;
            scrollAlwaysVisibleEnabled = false;
            m_bSorted = false;
            columnWidthValue = 0;
            horizontalExtentValue = 0;
            itemHeightValue = 20;
        }


        /// <summary>
        /// Copies the values of the supplied NListBox to the backing fields
        /// </summary>
        /// <param name="list"></param>
        protected internal virtual void CopyValuesFromList(NListBox list)
        {
            // A null list keeps the values set by InitDefaultValues.
            if (list == null)
                return;

            checkBoxesEnabled = list.CheckBoxes;
            checkOnClickEnabled = list.CheckOnClick;
            columnOnLeftEnabled = list.ColumnOnLeft;
            hScrollBarEnabled = list.HorizontalScrollbar;
            multiColumnEnabled = list.MultiColumn;
            scrollAlwaysVisibleEnabled = list.ScrollAlwaysVisible;
            m_bSorted = list.Sorted;
            columnWidthValue = list.ColumnWidth;
            horizontalExtentValue = list.HorizontalExtent;
            itemHeightValue = list.ItemHeight;
            checkStyleValue = list.CheckStyle;
            defaultImageIndexValue = list.m_nDefaultImageIndex;
        }


        /// <summary>
        /// Returns a string representing the NListBoxProperties
        /// </summary>
        public override string ToString()
        {
            return "NListBox Properties";
        }
        #endregion

        #region Properties

        #region Design

        /// <summary>
        /// Gets or sets the style of checkboxes (if such are specified).
        /// </summary>
        [DefaultValue(CheckStyle.Standard)]
        [Description("Gets or sets the style of checkboxes (if such are specified).")]
        [Category("Nevron.ListProperties")]
        public CheckStyle CheckStyle
        {
            get
            {
                return checkStyleValue;
            }
            set
            {
                if (checkStyleValue == value)
                    return;

                checkStyleValue = value;
                // Without a list only the field changes. With one, the list's field is written
                // directly, and it is repainted only while check boxes are shown.
                if (m_List == null)
                    return;

                m_List.m_CheckStyle = value;
                if (m_List.m_CheckBoxes)
                    m_List.Invalidate(true);
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the NListBox will act as a CheckListBox.
        /// </summary>
        [Description("Gets or sets a value indicating whether the NListBox will act as a CheckListBox.")]
        [DefaultValue(false)]
        [Category("Nevron.ListProperties")]
        public bool CheckBoxes
        {
            get
            {
                // Getters read the list, not the backing field. The field is a copy kept for
                // serialization and UpdateList.
                return m_List.m_CheckBoxes;
            }
            set
            {
                m_List.CheckBoxes = value;
                checkBoxesEnabled = value;
            }
        }


		/// <summary>
		/// Gets or sets a value indicating whether an item checked state 
        /// will change on a left mouse button click.
		/// </summary>
		[DefaultValue(false)]
        [Description("Gets or sets a value indicating whether an item checked state will change on a left mouse button click.")]
        [Category("Nevron.ListProperties")]
		public bool CheckOnClick
		{
			get
			{
				return m_List.m_CheckOnClick;
			}
			set
			{
				m_List.m_CheckOnClick = value;
				checkOnClickEnabled = value;
			}
		}
        

        /// <summary>
        /// Gets or sets the height of an item in the NListBox.
        /// </summary>
        [Description("Gets or sets the height of an item in the NListBox.")]
        [DefaultValue(20)]
        [Category("Nevron.ListProperties")]
        public int ItemHeight
        {
            get
            {
                return m_List.ItemHeight;
            }
            set
            {
                m_List.ItemHeight = value;
                // Stores what the list reports after the assignment rather than value, so a height
                // the list adjusts is saved as the list holds it.
                itemHeightValue = m_List.ItemHeight;
            }
        }


		/// <summary>
		/// Gets or sets a value indicating whether the NListBox supports multiple columns.
		/// </summary>
		[Description("Gets or sets a value indicating whether the NListBox supports multiple columns.")]
		[DefaultValue(false)]
        [Category("Nevron.ListProperties")]
		public bool MultiColumn
		{
			get
			{
				return m_List.MultiColumn;
			}
			set
			{
				m_List.MultiColumn = value;
				multiColumnEnabled = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether a horizontal scrollbar is displayed in the NListBox control.
		/// </summary>
		[Description("Gets or sets a value indicating whether a horizontal scrollbar is displayed in the NListBox control.")]
		[DefaultValue(false)]
        [Category("Nevron.ListProperties")]
		public bool HorizontalScrollbar
		{
			get
			{
				return m_List.HorizontalScrollbar;
			}
			set
			{
				m_List.HorizontalScrollbar = value;
				hScrollBarEnabled = value;
			}
		}

		/// <summary>
		/// Gets or sets the width by which the horizontal scrollbar of a NListBox can scroll.
		/// </summary>
		[DefaultValue(0)]
        [Description("Gets or sets the width by which the horizontal scrollbar of a NListBox can scroll.")]
		[Category("Nevron.ListProperties")]
		public int HorizontalExtent
		{
			get
			{
				return m_List.HorizontalExtent;
			}
			set
			{
				m_List.HorizontalExtent = value;
				horizontalExtentValue = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the vertical scrollbar of a NListBox is shown at all times.
		/// </summary>
		[DefaultValue(false)]
		[Description("Gets or sets a value indicating whether the vertical scrollbar of a NListBox is shown at all times.")]
        [Category("Nevron.ListProperties")]
		public bool ScrollAlwaysVisible
		{
			get
			{
				return m_List.ScrollAlwaysVisible;
			}
			set
			{
				m_List.ScrollAlwaysVisible = value;
				scrollAlwaysVisibleEnabled = value;
			}
		}

		/// <summary>
		/// Gets or sets the width of the column in a multicolumn NListBox.
		/// </summary>
        [DefaultValue(0)]
        [Description("Gets or sets the width of the column in a multicolumn NListBox.")]
		[Category("Nevron.ListProperties")]
		public int ColumnWidth
		{
			get
			{
				return m_List.ColumnWidth;
			}
			set
			{
				m_List.ColumnWidth = value;
				columnWidthValue = value;
			}
		}

        
		/// <summary>
		/// Gets or sets a value whether the NListBox will have column on its left side for displaying images.
		/// </summary>
		[DefaultValue(true)]
        [Description("Gets or sets a value whether the NListBox will have column on its left side for displaying images.")]
		[Category("Nevron.ListProperties")]
		public bool ColumnOnLeft
		{
			get
			{
				return m_List.m_ColumnOnLeft;
			}
			set
			{
				m_List.m_ColumnOnLeft = value;
				columnOnLeftEnabled = value;
				
				// The list's field is written directly, so the list is repainted here, children
				// included.
				m_List.Invalidate(true);
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the items in the listbox will be sorted alphabetically.
		/// </summary>
		[DefaultValue(false)]
        [Description("Gets or sets a value indicating whether the items in the listbox will be sorted alphabetically.")]
		[Category("Nevron.ListProperties")]
		public bool Sorted
		{
			get
			{
				return m_List.Sorted;
			}
			set
			{
				// Compares with the list's own value, not the backing field.
				if (m_List.Sorted == value)
					return;
				
				m_List.Sorted = value;
				m_bSorted = value;
			}
		}
		#endregion

		#region Data
		/// <summary>
		/// Gets an array of checked items in the NListBox.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public object[] CheckedItems
		{
			get
			{
				// Needs an attached list.
				return m_List.CheckedItems;
			}
		}


        /// <summary>
        /// Gets or sets the default image index to be applied 
        /// on the items(if their own is not specified)
        /// </summary>
        [Editor(typeof(ImageIndexEditor), typeof(UITypeEditor))]
        [DefaultValue(-1)]
        [Description("Gets or sets the default image index to be applied on the items(if their own is not specified)")]
        [Category("Nevron.ListProperties")]
        public int DefaultImageIndex
        {
            get
            {
                return defaultImageIndexValue;
            }
            set
            {
                if (defaultImageIndexValue == value)
                    return;

                // The value is kept in the field first, so it survives when no list is attached.
                defaultImageIndexValue = value;
                if (m_List == null)
                    return;

                m_List.m_nDefaultImageIndex = value;
                m_List.Invalidate(true);
            }
        }
		#endregion

		#endregion

		#region ISerializable Implementation
		public void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("columnOnLeft", columnOnLeftEnabled);
			info.AddValue("checkBoxes", checkBoxesEnabled);
			info.AddValue("checkStyle", (int)checkStyleValue);
			info.AddValue("defaultImageIndex", defaultImageIndexValue);
			info.AddValue("checkOnClick", checkOnClickEnabled);
			info.AddValue("multiColumn", multiColumnEnabled);
			info.AddValue("hScrollBar", hScrollBarEnabled);
			info.AddValue("scrollAlwaysVisible", scrollAlwaysVisibleEnabled);
			info.AddValue("sorted", m_bSorted);
			info.AddValue("horzExtent", horizontalExtentValue);
			info.AddValue("itemHeight", itemHeightValue);
			info.AddValue("columnWidth", columnWidthValue);
		}

		/// <summary>
		/// Has no try/catch, so a missing key throws and fails deserialization. m_List stays null,
		/// and the defaults are not applied first.
		/// </summary>
		protected NListBoxProperties(SerializationInfo info, StreamingContext context)
		{
			checkStyleValue = (CheckStyle)info.GetInt32("checkStyle");
			checkBoxesEnabled = info.GetBoolean("checkBoxes");
			checkOnClickEnabled = info.GetBoolean("checkOnClick");
			columnOnLeftEnabled = info.GetBoolean("columnOnLeft");
			multiColumnEnabled = info.GetBoolean("multiColumn");
			hScrollBarEnabled = info.GetBoolean("hScrollBar");	
			scrollAlwaysVisibleEnabled = info.GetBoolean("scrollAlwaysVisible");	
			m_bSorted = info.GetBoolean("sorted");	
			defaultImageIndexValue = info.GetInt32("defaultImageIndex");
			horizontalExtentValue = info.GetInt32("horzExtent");
			itemHeightValue = info.GetInt32("itemHeight");
			columnWidthValue = info.GetInt32("columnWidth");
		}
		#endregion
	}
	#endregion
}
