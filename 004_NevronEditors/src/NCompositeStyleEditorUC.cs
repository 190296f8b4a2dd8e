/*
 * Edits a container style by giving each child attribute its own tab with a child style editor,
 * then writes the edited children back. DecomposeStyle walks the container's attributes and adds a
 * tab for each child that has registered style info. Each tab's Tag holds that child's index, and
 * the control grows to fit each child editor. ComposeStyle later reads each tagged tab, finds the
 * child by that index and sets the editor's Style back by attribute name. It relies on the
 * container's attribute order staying the same between the two calls. SaveRegistryInformation
 * passes the call on to each tagged tab's editor.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.Utility;
using Nevron.UI;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for CompositeStyleEditorUC.
	/// </summary>
	public class NCompositeStyleEditorUC : NStyleEditorUC
	{
		#region Constructors / Finalizer
		public NCompositeStyleEditorUC()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}
		#endregion

		#region IDisposable
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Owned components are disposed only on explicit disposal, not from the finalizer
			// path.
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}
		#endregion

		#region Public Methods
		public override void SaveRegistryInformation() 
		{
			int tabCount = this.StylePropertiesTabControl.TabPages.Count;

			for(int i = 0; i < tabCount; i++)
			{
				NTabPage tabPage = this.StylePropertiesTabControl.TabPages[i];

				// Only tagged pages come from DecomposeStyle, and their first control is the child
				// NStyleEditorUC.
				if(tabPage.Tag != null)
				{
					((NStyleEditorUC)tabPage.Controls[0]).SaveRegistryInformation();
				}
			}
		}
		
		/// <summary>
		/// Returning false sends every child with registered style info to a tab; a subclass can
		/// return true to keep a child off the tabs.
		/// </summary>
		virtual internal bool CanComposeStyle(INAttribute style)
		{
			return false;
		}

		/// <summary>
		/// Composes the style
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void ComposeStyle(INAttribute style) 
		{
			INAttributeContainer attribContainer = style as INAttributeContainer;
			if(attribContainer == null)
			{
				// A style that is not a container has no children to write back, so it is left as
				// is.
				return;
			}

			NAttributeList subAttribs = attribContainer.Attributes;

			int tabCount = this.StylePropertiesTabControl.TabPages.Count;

			for(int i = 0; i < tabCount; i++)
			{
				NTabPage tabPage = this.StylePropertiesTabControl.TabPages[i];

				if(tabPage.Tag != null)
				{
					// The Tag is the child's index in the container's attribute list at decompose
					// time.
					INAttribute styleAttrib = (INAttribute)subAttribs[(int)tabPage.Tag];

					NStyleEditorUC editorUC = (NStyleEditorUC)tabPage.Controls[0];

					attribContainer.SetAttributeByName(styleAttrib.AttributeName, editorUC.Style);
				}
			}

			// Once the children are replaced, a style that holds references updates them, passing
			// null.
			INReferenceHolder referenceHolder = style as INReferenceHolder;
			if(referenceHolder != null)
			{
				referenceHolder.UpdateReferences(null);
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void DecomposeStyle(INAttribute style)
		{
			INAttributeContainer attribContainer = style as INAttributeContainer;
			if(attribContainer == null)
			{
				return;
			}

			NAttributeList subAttribs = attribContainer.Attributes;

			int count = subAttribs.Count;

			for(int i = 0; i < count; i++)
			{
				if(!CanComposeStyle(subAttribs[i]))
				{
					NStyleInfo styleInfo = NStyleInfoCollection.Instance.FindStyleInfoForType(subAttribs[i].GetType(), this);

					if(styleInfo != null)
					{
						// A page already tagged with this index is reused, and its old controls
						// are cleared below.
						NTabPage page = this.FindTabPageWithTag(i);
						if(page == null)
						{
							page = new NTabPage();
						}

						NStyleEditorUC editorUC = styleInfo.CreateStyleUserControl();
						editorUC.Dock = DockStyle.Fill;
						// Edits in the child editor raise this control's StyleChanged handling.
						editorUC.StyleChanged += new EventHandler(OnStyleChanged);
						editorUC.Style = subAttribs[i];

						// Set the text
						page.Text = NStringHelpers.TypeNameToName(subAttribs[i].AttributeName, true, true);

						AcommodateControl(editorUC);

						page.Controls.Clear();
						page.Controls.Add(editorUC);

						page.Tag = i;

						this.StylePropertiesTabControl.TabPages.Add(page);

						// Decomposing the child in turn lets a child editor that is itself
						// composite build its own tabs.
						editorUC.DecomposeStyle(subAttribs[i]);
					}
				}
			}
		}

		public override void AcommodateControl(NStyleEditorUC control)
		{
			int hDockPadding = this.StylePropertiesTabControl.DockPadding.Left + 
				this.StylePropertiesTabControl.DockPadding.Right;

			int vDockPading  = this.StylePropertiesTabControl.DockPadding.Top  + 
				this.StylePropertiesTabControl.DockPadding.Bottom;

			int height 	= this.StylePropertiesTabControl.Height;
			int width 	= this.StylePropertiesTabControl.Width;

			// For example, with a 224-pixel-wide tab control, left and right padding of 4 each and
			// a 300-pixel child, width becomes 308 and this.Width grows by 84.
			if(control.Width + hDockPadding > width)
			{
				width = control.Width + hDockPadding;
			}

			if(control.Height + vDockPading > height)
			{
				height = control.Height + vDockPading;
			}

			// The control only grows, because width and height start at the tab control's current
			// size.
			this.Width  += width - this.StylePropertiesTabControl.Width;
			this.Height += height - this.StylePropertiesTabControl.Height;
		}
		#endregion
		
		#region Private methods
		private NTabPage FindTabPageWithTag(int tag)
		{
			int count = this.StylePropertiesTabControl.TabPages.Count;

			NTabPage page;

			for(int i = 0; i < count; i++)
			{
				page = this.StylePropertiesTabControl.TabPages[i];
				// The null check must come before the unboxing cast, since untagged pages have a
				// null Tag.
				if(page.Tag != null && (int)page.Tag == tag)
				{
					return page;
				}
			}
			return null;
		}
		#endregion

		#region Windows Form Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.StylePropertiesTabControl = new Nevron.UI.WinForm.Controls.NTabControl();
			this.SuspendLayout();
			// 
			// StylePropertiesTabControl
			// 
			this.StylePropertiesTabControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.StylePropertiesTabControl.Location = new System.Drawing.Point(0, 0);
			this.StylePropertiesTabControl.Name = "StylePropertiesTabControl";
			this.StylePropertiesTabControl.SelectedIndex = -1;
			this.StylePropertiesTabControl.Size = new System.Drawing.Size(224, 240);
			this.StylePropertiesTabControl.TabIndex = 0;
			// 
			// CompositeStyleEditorUC
			// 
			this.Controls.Add(this.StylePropertiesTabControl);
			this.Name = "NCompositeStyleEditorUC";
			this.Size = new System.Drawing.Size(224, 240);
			this.ResumeLayout(false);
		}
		#endregion

		#region Fields
		private System.ComponentModel.IContainer components;
		protected Nevron.UI.WinForm.Controls.NTabControl StylePropertiesTabControl;
		#endregion
	}
}
