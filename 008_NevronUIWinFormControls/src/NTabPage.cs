/*
 * Hosts a tab's content as a Panel that always fills its parent and starts hidden. It owns no
 * renderer, palette or image list: each is read from the parent NTabControl, and the palette and
 * renderer are null when the page is not hosted in one. Text, ImageIndex and ToolTipText are
 * mirrored onto the linked NTab through InitTab. Text and ImageIndex changes also ask the parent
 * control to Init again, while tooltip changes only update the tab.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	[ToolboxItem(false)]
	[Designer(typeof(NTabPageDesigner))]
	public class NTabPage : Panel, INRendererProvider, INPaletteProvider, INImageListProvider, INUpdateable
	{
		#region Constructors
		/// <summary>
		/// Starts with no image (-1, matching the ImageIndex DefaultValue) and an empty tooltip, so
		/// InitTab copies defined values even if no property is ever set.
		/// </summary>
		public NTabPage()
		{
			Dock = DockStyle.Fill;
			ResizeRedraw = true;
			Visible = false;
			Text = "NTabPage";
			m_ToolTipText = "";
			m_ImageIndex = -1;
			m_Collection = null;
		}
		/// <summary>
		/// Links the tab, which later InitTab calls keep in step with this page's text, image index
		/// and tooltip.
		/// </summary>
		public NTabPage(NTab tab) : this()
		{
			m_Tab = tab;
		}
		#endregion
		#region Public Members
		/// <summary>
		/// A null argument also throws, since null is never an NTabPage; the attributed fields are
		/// copied first, then the general control values.
		/// </summary>
		public void UpdateFrom(object from)
		{
			if (!(from is NTabPage))
			{
				throw new ArgumentException("The object to update from should be a NTabPage!");
			}
			Nevron.UI.NUISystem.CopyCloneableFields(from, this);

			NTabPage page = from as NTabPage;

			// copy the rest of the properties through generic means
			NControlHelper.CopyControlValues(page, this);
		}
		/// <summary>
		/// A null palette is ignored; otherwise the palette is pushed down into the child controls
		/// rather than applied to the page itself.
		/// </summary>
		public virtual void ApplyPalette(NPalette palette)
		{
			if (palette == null)
			{
				return;
			}

			// recursive merge with the children of the control
			NUIManager.UpdateChildControls(this, palette);
		}
		#endregion
		#region Renderer
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NUIRenderer Renderer
		{
			// Returns the parent NTabControl's own renderer instance, so every page of one tab
			// control shares it.
			get
			{
				if (!(Parent is NTabControl))
				{
					return null;
				}
				return ((NTabControl)Parent).m_Renderer;
			}
			// The renderer can only be changed on the tab control.
			set
			{
				throw new System.ArgumentException("You are not allowed to set the renderer of a tab control through a child tabpage!");
			}
		}
		#endregion

		#region INPaletteProvider Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public NPalette Palette
		{
			get 
			{
				NUIRenderer renderer = Renderer;
				if (renderer == null)
				{
					return null;
				}
				return renderer.m_Palette;
			}
			set { throw new ArgumentException("You are not allowed to set the Palette through a NTabPage object."); }
		}
		#endregion
		#region INPaletteProvider Members
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public PaletteInheritance PaletteInheritance
		{
			get { return PaletteInheritance.All; }
			// The value is discarded, so the page always inherits everything.
			set{}
		}
		#endregion
		#region INImageListProvider Members
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public ImageList ImageList
		{
			get
			{
				if (Parent == null)
				{
					return null;
				}
				return ((NTabControl)Parent).ImageList;
			}
			// Nothing is stored; the getter keeps returning the parent's list.
			set
			{
				MessageBox.Show("You may not set the imagelist through the tabpage. Use its parent instead.");

			}
		}
		#endregion
		#region Events
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			// use parent's rendering where possible
			NTabControl tabControl = Parent as NTabControl;
			if (tabControl == null)
			{
				base.OnPaintBackground (e);
				return;
			}

			// only if xp themes are enabled and the tab control asks for it
			if (!tabControl.m_Renderer.m_Palette.IsXPThemeEnabled || !tabControl.DrawThemeBackground)
			{
				base.OnPaintBackground (e);
				return;
			}

			// apply parent's themed background
			NUxTheme.DrawThemeParentBackground(this, e.Graphics, ClientRectangle);
		}
		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded (e);

			// check if the control has a parent - it will happen only when the tab control will be shown (initialize)
			if (Parent == null)
			{
				return;
			}
	  
			// refresh the control
			Control control = e.Control;
			// The new child gets the palette read from the parent tab control, then is refreshed
			// so it shows that palette at once.
			NUIManager.ApplyPalette(control, Palette, false);
			control.Refresh();
		}
		#endregion
		#region Helpers
		/// <summary>
		/// Copies the page's values into the linked tab and does nothing when no tab is linked.
		/// </summary>
		internal void InitTab()
		{
			if(m_Tab == null)
			{
				return;
			}

			m_Tab.m_ImageIndex = m_ImageIndex;
			m_Tab.m_sText = Text;
			m_Tab.m_ToolTipText = m_ToolTipText;
		}
		#endregion
		#region Control Overrides
		/// <summary>
		/// Common Control Properties and Events
		/// </summary>
		[
		Browsable(true),
		EditorBrowsable(EditorBrowsableState.Always)
		]
		public override string Text
		{ 
			get
			{
				return base.Text;
			} 
			set
			{ 
				base.Text = value;
				// InitTab runs before the parent's Init, so the tab already holds the new text
				// when Init runs.
				InitTab();
				if (Parent != null)
					((NTabControl)Parent).Init();
			} 
		}
		#region Tooltip
		/// <summary>
		/// Gets or sets the tooltip text value for the TabPage item.
		/// </summary>
		[
		DefaultValue(""), 
		Category("Nevron.TabPage"),
		Description("Gets or sets the tooltip text value for the tab page.")
		]		
		public string ToolTipText
		{
			get
			{
				return m_ToolTipText;
			}

			set
			{
				// Unchanged values return early and skip InitTab.
				if (value == m_ToolTipText)
				{
					return;
				}

				// apply the new value
				m_ToolTipText = value;

				// set tab's tooltip
				InitTab();
			}
		}
		#endregion
		/// <summary>
		/// NTabPage is not dockable!
		/// </summary>
		[
		Browsable(false), 
		EditorBrowsable(EditorBrowsableState.Never)
		]
		public new DockStyle Dock 
		{ 
			get
			{
				return base.Dock;
			} 
			set
			{
				// Any value other than Fill is silently ignored, so the page keeps filling its
				// parent.
				if (value != DockStyle.Fill)
				{
					return;
				}
				base.Dock = value;
			}
		}
		#region Image
		[DefaultValue(-1),
		Description("Gets or sets the image index for the tabpage."),
		Editor(typeof(ImageIndexEditor), typeof(System.Drawing.Design.UITypeEditor)),
		Category("Nevron.TabPage")]
		public int ImageIndex
		{ 
			get
			{
				return m_ImageIndex;
			}

			set
			{
				if (value == m_ImageIndex)
				{
					return;
				}

				// set the value
				m_ImageIndex = value;

				// init the tab
				InitTab();

				// An unparented page only updates its tab; the parent's Init runs once it is
				// hosted.
				if (Parent == null)
				{
					return;	
				}
				((NTabControl)Parent).Init();
			}
		}
		#endregion
		#region BackColor
		[Browsable(false),
		EditorBrowsable(EditorBrowsableState.Never)]
		public new Color BackColor
		{
			get
			{
				return base.BackColor;
			}

			set
			{
				base.BackColor = value;
			}
		}

		/// <summary>
		/// Returning false keeps the designer from writing BackColor into generated code.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeBackColor()
		{
			return false;
		}
		#endregion
		#region ForeColor
		[Browsable(false),
		EditorBrowsable(EditorBrowsableState.Never)]
		public new Color ForeColor
		{
			get
			{
				return base.ForeColor;
			}

			set
			{
				base.ForeColor = value;
			}
		}

		/// <summary>
		/// Likewise keeps ForeColor out of generated code.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeForeColor()
		{
			return false;
		}
		#endregion
		#endregion
		#region Data members
		/// <summary>
		/// Only these two fields carry the attribute; m_Collection and m_Tab do not.
		/// </summary>
		[NCloneableField]
		internal string m_ToolTipText;
		[NCloneableField]
		internal int m_ImageIndex;
		internal NTabPageCollection m_Collection;
		internal NTab m_Tab;
		#endregion
	}
}
