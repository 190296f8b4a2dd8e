using System;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;

using Nevron.Dom;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Represents a Windows combo box with support for the DisplayStyle property that allows for a font sample to be 
	/// displayed side by side with the name of the font.
	/// </summary>
	[LicenseProvider(typeof(NControlLicenseProvider))]
	public partial class NFontComboBox : NCommandComboBox
	{
		#region Constructors and destructors

		/// <summary>
		/// A constructor
		/// </summary>
		public NFontComboBox()
		{
			// Set to true to sort the list items.
			this.m_List.Sorted = true;

			// Replace the list renderer with the font renderer.
			this.m_List.m_Renderer.Dispose();
			// The old renderer is disposed before being replaced so the list does not keep two
			// renderers alive; the font renderer draws the samples.
			this.m_List.m_Renderer = new NFontComboBoxRenderer(this.m_List);
			this.m_eDisplayStyle = FontDisplayStyle.NameAndSample;
			m_bAutoSizeList = true;

			// Initialize runs last because it reads the display style and the auto-size flag set
			// just above.
			this.Initialize();
		}

		#endregion

		#region Overrides

		//## summary Creates and returns an instance of ComboBoxList
		//## returns NComboBoxList
		protected override NComboBoxList CreateListCore()
		{
			return new FontComboBoxList(this);
		}

		//## summary Determines whether any Items should be serialized. 
		//## returns True of False
		protected override bool ShouldSerializeItems()
		{
			// Items are rebuilt from the installed fonts on every Initialize, so persisting them
			// would only duplicate the list.
			return false;
		}

		#endregion

		#region Public methods
		/// <summary>
		/// Initializes the NFontComboBox control.
		/// </summary>
		public virtual void Initialize()
		{
			int nMaxHeight = 0;
			int nItemHeight = this.m_List.ItemHeight;

			// Popualte the combo list with fonts.
			NFontHelper.PopulateList(this.Items, m_eDisplayStyle, Font, nItemHeight, out nMaxHeight, out m_nMaxWidth);

			// Rows grow to fit the tallest sample and never shrink below the list's own item
			// height.
			this.m_List.ItemHeight = Math.Max(nItemHeight, nMaxHeight);

			// Is the list size automatically adjusted according to the widest sample.
			if(m_bAutoSizeList)
				m_iDropDownWidth = m_nMaxWidth;
			else
				m_iDropDownWidth = 0;
		}
		#endregion

		#region Public properties
		/// <summary>
		/// Gets or sets the style used to display font names.
		/// </summary>
		[DefaultValue(FontDisplayStyle.NameAndSample)]
		[System.ComponentModel.Description("Gets or sets the style used to display font names.")]
		public FontDisplayStyle DisplayStyle
		{
			get {return this.m_eDisplayStyle;}
			set
			{ 
				if(this.m_eDisplayStyle == value)
					return;

				this.m_eDisplayStyle = value;

				// Changing the style changes the sample sizes, so the list is rebuilt and
				// remeasured.
				this.Initialize();

				this.Invalidate(true);
			}
		}

		/// <summary>
		/// Gets or sets whether the dropdown width is adjusted according to the widest sample.
		/// </summary>
		public bool AutoSizeDropDown
		{
			get
			{
				return this.m_bAutoSizeList;
			}
			set
			{
				if(value == this.m_bAutoSizeList)
					return;

				this.m_bAutoSizeList = value;

				if(!value)
				{
					// Let the control automatically calculate the dropdown width.
					this.m_iDropDownWidth = 0;
				}
				else
					this.m_iDropDownWidth = this.m_nMaxWidth;

				// Initialize recomputes the widest sample and sets the dropdown width again from
				// the new flag, so the assignment above is confirmed with a fresh width.
				this.Initialize();

				this.Invalidate(true);
			}
		}

		internal bool m_bAutoSizeList = true;
		internal FontDisplayStyle m_eDisplayStyle;
		internal int m_nMaxWidth = 0;
		#endregion
	}
}
