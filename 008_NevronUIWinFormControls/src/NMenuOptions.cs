using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	// Summary:
	//		Holds information about an NMenu's options
	[Serializable]
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public partial class NMenuOptions : INPropertyPageProvider
	{
		#region Constructors
		public NMenuOptions()
		{
			// Allow image space by default
			m_ImageSpace = true;

			// Invisible image and check
			m_ImageAndCheck = false;

			// Columns on left by default
			m_ColumnOnLeft = true;

			// Init the background image info
			m_BackgroundImageInfo = new NDrawImageInfo();

			// Default image size
			m_ImageSize = new System.Drawing.Size(16, 16);

			// Default command size
			m_CommandSize = new Size(20, 20);

			// Set palette
			m_Palette = null;

			// Set initial shadow state
			m_Shadow = true;

			// Do not fit in the working area by default
			m_FitInWorkingArea = false;

			// Set default alignment
			m_Alignment = MenuAlignment.Automatic;

			// Set default
			m_DisplayTooltips = false;
		}
		/// <summary>
		/// Keeps a reference to the owning properties so the setters below can relayout its item.
		/// </summary>
		internal NMenuOptions(NCommandProperties props):this()
		{
			// Set the owner props
			m_Properties = props;
		}
		#endregion

		#region Methods
		// Summary:
		//		Copies the given options into this instance
		public void Copy(NMenuOptions options)
		{
			// Copy the fields
			Nevron.UI.NUISystem.CopyFields (options, this);

			// Copy the palette
			CopyPalette(options.m_Palette);

			// Copy the background info
			m_BackgroundImageInfo.Copy(options.m_BackgroundImageInfo);
		}
		// Summary:
		//		Shows a designer for this instance.
		public DialogResult ShowEditor()
		{
			return ShowEditor(NUIManager.m_Palette);
		}
		// Summary:
		//		Shows a designer for this instance.
		public DialogResult ShowEditor(NPalette palette)
		{
			// Edits are made on a copy and applied only on OK, so Cancel leaves this instance
			// untouched.
			NMenuOptions menuOptions = new NMenuOptions();
			menuOptions.Copy(this);

			NMenuOptionsPropertyPage editor = new NMenuOptionsPropertyPage(menuOptions);
			PropertyPageForm form = new PropertyPageForm(editor);

			// Apply the palette
			NUIManager.ApplyPalette(form, palette);

			// Show the dialog
			DialogResult result = form.ShowDialog();
			if(result == DialogResult.OK)
			{
				// Copy options
				Copy(menuOptions);
			}
			// Return the result
			return result;
		}		
		// Summary:
		//		Copy the given palette into this instance
		internal void CopyPalette(NPalette palette)
		{
			// If the palette is null, dispose the current palette and return
			if(palette == null)
			{
				// A null source clears and disposes the local palette, so this instance ends up
				// with no palette of its own.
				if(m_Palette != null)
				{
					// Dispose
					m_Palette.Dispose();
					
					// Null
					m_Palette = null;
				}
				return;
			}


			// If the palette is not initialized, init it
			if(m_Palette == null)
				m_Palette = new NUIPalette();
			
			// Copy, the palette, the palette will take care of invalidating stuff
			m_Palette.Copy(palette);
		}
		// Summary:
		//		Returns the command info string
		public override string ToString()
		{
			return "MenuOptions";
		}
		#endregion

		#region Properties

		#region PropertyPage
		public NPropertyPage PropertyPage
		{
			get
			{
				return null;
			}
		}
		#endregion

		#region ImageAndCheck
		// Summary:
		//		Gets or sets whether the menu will show both image and check
		[DefaultValue(false)]
		[Description("Gets or sets a value indicating whether the menu window will display both image and checkmark.")]
		[Category("Nevron.MenuOptions")]
		public bool ImageAndCheck
		{
			get
			{return m_ImageAndCheck;}
			set
			{
				// If the same mode, do nothing
				if(value == m_ImageAndCheck)
					return;

				// Set the new mode
				m_ImageAndCheck = value;
			
				// Recalc the owners primitive
				if(m_Properties != null && 
						m_Properties.m_Owner != null)
				{
					// Relayout
					m_Properties.m_Owner.UpdateParent(true, CommandUpdateType.Total);
				}
			}
		}
		#endregion

		#region ColumnOnLeft
		// Summary:
		//		Gets or sets whether the menu will have a column on its left
		[DefaultValue(true)]
		[Category("Nevron.MenuOptions")]
		[Description("Gets or sets a value indicating whether the menu window will have a column on its left side.")]
		public bool ColumnOnLeft
		{
			get
			{return m_ColumnOnLeft;}
			set
			{
				// If the same mode, do nothing
				if(value == m_ColumnOnLeft)
					return;

				// Set the new mode
				m_ColumnOnLeft = value;
			
				// Recalc the owners primitive
				if(m_Properties != null && 
						m_Properties.m_Owner != null)
				{
					// Relayout
					m_Properties.m_Owner.UpdateParent(true, CommandUpdateType.Total);
				}
			}
		}
		#endregion

		#region ImageSpace
		// Summary:
		//		Gets or sets whether the menu will preserve image space
		[Category("Nevron.MenuOptions")]
		[DefaultValue(true)]
		[Description("Gets or sets a value indicating whether the menu window will preserve space for displaying images/checkmarks.")]
		public bool ImageSpace
		{
			get
			{return m_ImageSpace;}
			set
			{
				// If the same mode, do nothing
				if(value == m_ImageSpace)
					return;

				// Set the new mode
				m_ImageSpace = value;
			
				// Recalc the owners primitive
				if(m_Properties != null && 
						m_Properties.m_Owner != null)
				{
					// Relayout
					m_Properties.m_Owner.UpdateParent(true, CommandUpdateType.Total);
				}
			}
		}
		#endregion

		#region Shadow
		// Summary:
		//		Gets or sets whether shadow will be displayed
		[Description("Gets or sets a value whether the menu will display shadow.")]
		[DefaultValue(true)]
		[Category("Nevron.MenuOptions")]
		public bool Shadow
		{
			get
			{return m_Shadow;}
			set
			{
				// If the same mode, do nothing
				if(value == m_Shadow)
					return;

				// Set the new mode
				m_Shadow = value;
			}
		}
		#endregion

		#region Palette
		// Summary:
		//		Gets or sets the palette used to paint the related NMenu
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public NPalette Palette
		{
			get
			{return m_Palette;}
			set
			{
				// Null is rejected here; use CopyPalette(null) to clear the palette.
				if(value == null)
					throw new System.ArgumentException("You may not set null as a Palette.");
				m_Palette = value;
			}
		}
		// Summary:
		//		Determines if the palette should be serialized			
		[Nevron.Utility.NObfuscatorVisibleAttribute(false)]
		private bool ShouldSerializePalette()
		{
			// If the palette is null, return false
			if (m_Palette == null)
				return false;

			// Else, return the value returned by the sub-property
			return m_Palette.ShouldSerialize();
		}
		#endregion	

		#region BackgroundImageInfo
		// Summary:
		//		Gets or sets the background image info
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Nevron.MenuOptions")]
		[Description("Gets or sets the image info used to draw background.")]
		public NDrawImageInfo BackgroundImageInfo
		{
			get
			{return m_BackgroundImageInfo;}
			set
			{
				if(value == null)
					throw new System.ArgumentException("You may not set null as a BackgroundImageInfo.");
				m_BackgroundImageInfo = value;
			}
		}
		[Nevron.Utility.NObfuscatorVisibleAttribute(false)]
		private bool ShouldSerializeBackgroundImageInfo()
		{
			return Nevron.UI.NUISystem.ShouldSerializeObject (m_BackgroundImageInfo);
		}
		#endregion

		#region ImageSize
		// Summary:
		//		Gets or sets the image size
		[Description("Gets or sets the image size for the menu window.")]
		[Category("Nevron.MenuOptions")]
		public System.Drawing.Size ImageSize
		{
			get
			{return m_ImageSize;}
			set
			{
				// First make shure that the image size is OK
				if(value.Width < 4 || value.Height < 4)
					throw new System.ArgumentException("Minimum image size is Size(4, 4)!");

				// If the same size, do nothing
				if(m_ImageSize == value)
					return;

				// Set the new value
				m_ImageSize = value;				

				// Relayout owner
				if(m_Properties != null && 
					m_Properties.m_Owner != null)
				{
					// Relayout
					m_Properties.m_Owner.UpdateParent(true, CommandUpdateType.Total);
				}
			}
		}
		// Summary:
		//		Determines whether image size should be serialized
		[Nevron.Utility.NObfuscatorVisibleAttribute(false)]
		private bool ShouldSerializeImageSize()
		{
			// Size(16, 16) matches the constructor default and is not serialized.
			return m_ImageSize != new System.Drawing.Size(16, 16);
		}
		#endregion

		#region CommandSize
		// Summary:
		//		Gets or sets the command size
		[Category("Nevron.MenuOptions")]
		[Description("Gets or sets the command size for the menu window.")]
		public System.Drawing.Size CommandSize
		{
			get
			{return m_CommandSize;}
			set
			{
				// First make shure that the argument is OK
				if(value.Width < 4 || value.Height < 4)
					throw new System.ArgumentException("Minimum command size is Size(4, 4)!");

				// If the same size, do nothing
				if(m_CommandSize == value)
					return;

				// Set the new value
				m_CommandSize = value;
			
				// Relayout owner
				if(m_Properties != null && 
					m_Properties.m_Owner != null)
				{
					// Relayout
					m_Properties.m_Owner.UpdateParent(true, CommandUpdateType.Total);
				}	
			}
		}
		// Summary:
		//		Determines whether command size should be serialized
		[Nevron.Utility.NObfuscatorVisibleAttribute(false)]
		private bool ShouldSerializeCommandSize()
		{
			// Size(20, 20) matches the constructor default and is not serialized.
			return m_CommandSize != new System.Drawing.Size(20, 20);
		}
		#endregion

		#region Alignment
		// Summary:
		//		Gets or sets the alignment of the menu
		[DefaultValue(MenuAlignment.Automatic)]
		[Category("Nevron.MenuOptions")]
		[Description("Gets or sets the alignment of the menu. The menu uses this value " +
						"to determine its position depending on the display location.")]
		public MenuAlignment Alignment
		{
			get
			{return m_Alignment;}
			set
			{
				// If the same, return
				if(m_Alignment == value)
					return;
				
				// Set new value
				m_Alignment = value;
			}
		}
		#endregion

		#region FitInWorkingArea
		// Summary:
		//		Gets or sets whether the menu window will fit the current working area
		[DefaultValue(false)]
		[Description("Gets or sets a value indicvating whether the menu screen bounds will fit the current working area.")]
		[Category("Nevron.MenuOptions")]
		public bool FitInWorkingArea
		{
			get
			{return m_FitInWorkingArea;}
			set
			{
				// If the same mode, do nothing
				if(value == m_FitInWorkingArea)
					return;

				// Set the new mode
				m_FitInWorkingArea = value;
			}
		}
		#endregion

		#region DisplayTooltips
		// Summary:
		//		Gets or sets whether tooltips will be displayed by the menu
		[Description("Gets or sets a value indicating whether tooltips will be displayed on the menu.")]
		[DefaultValue(false)]
		[Category("Nevron.MenuOptions")]
		public bool DisplayTooltips
		{
			get
			{return m_DisplayTooltips;}
			set
			{
				// If the same mode, do nothing
				if(value == m_DisplayTooltips)
					return;

				// Set the new mode
				m_DisplayTooltips = value;
			}
		}
		#endregion

		#endregion	

		#region Class Fields
		internal bool m_ImageSpace;
		internal bool m_ImageAndCheck;
		internal bool m_ColumnOnLeft;
		internal bool m_Shadow;
		internal MenuAlignment m_Alignment;
		internal System.Drawing.Size m_ImageSize;
		internal System.Drawing.Size m_CommandSize;
		// Summary:
		//		Palette used to paint this menu window only
		[Nevron.UI.NNonCloneableField]
		internal NPalette m_Palette;
		// Summary:
		//		Holds the background image info
		[Nevron.UI.NNonCloneableField]
		internal NDrawImageInfo m_BackgroundImageInfo;
		// Summary:
		//		Holds as a ref the command properties
		[NonSerialized]
		internal NCommandProperties m_Properties;
		// Summary:
		//		Determines whether a menu will fit the current working area
		internal bool m_FitInWorkingArea;
		// Summary:
		//		Flag to indicate whether to tooltips will be displayed via menu
		internal bool m_DisplayTooltips;
		#endregion
	}
}
