/*
 * A modal dialog for editing a style attribute with a live preview. PrepareToEditType looks up the
 * NStyleInfo for a type and swaps in matching editor and preview controls. After that, Attribute
 * or SetAutomaticAttribute loads a style and resizes the form through RecalcLayout, so call
 * PrepareToEditType first. StyleChanged from the editor pushes the style into the preview, and
 * checking "Use automatic" disables the editor and makes Attribute return null. OK saves the
 * editor's registry information and closes with DialogResult.OK.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;

using Nevron.UI;
using Nevron.UI.WinForm.Controls;
using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron.Editors
{
	// Summary:
	// This class represents a universal style editor UI with a preview area.
	public class NStylePreviewEditor : NForm, INAttributeEditor
	{
		private System.Windows.Forms.Label label1;
		private NButton CloseButton;
		private NButton OKButton;
		private NCheckBox UseAutomaticCheckBox;
		private System.Windows.Forms.Panel StyleUserControlPanel;
		private System.Windows.Forms.Panel UseAutomaticPanel;
		private System.Windows.Forms.Panel RightPanel;
		private System.Windows.Forms.Panel BottomIndentPanel;
		private System.Windows.Forms.Panel LeftIndentPanel;
		private System.Windows.Forms.Panel PreviewPanel;
		private System.Windows.Forms.Panel RightIndentPanel;
		private System.Windows.Forms.Panel MiddleIndentPanel;
		private NStyleEditorUC m_StyleUserControl;
		private NStylePreviewUC m_PreviewUserControl;
		private System.ComponentModel.Container _Container;
		

		/////////////////////////////////////////////////////////////////////////
		// Constructors
		public NStylePreviewEditor()
		{
			InitializeComponent();
			
			this.Sizable = false;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowCaptionImage = false;
			// Esc clicks CloseButton, which closes with DialogResult.Cancel.
			this.CancelButton = this.CloseButton;
		}

		/////////////////////////////////////////////////////////////////////////
		// INAttributeEditor Implementation
		// Summary:
		// Gets or sets the attribute that the editor edits.
		public INAttribute Attribute
		{
			get
			{
				if(m_StyleUserControl == null)
					return null;
				// Null means the automatic style is chosen; it is also returned before any editor
				// control exists.
				if(this.UseAutomaticCheckBox.Checked)
					return null;
				return m_StyleUserControl.Style;
			}
			set
			{
				// A null value only checks the box; the editor and preview keep whatever style
				// they already show.
				if(value == null)
					this.UseAutomaticCheckBox.Checked = true;
				else
				{
					if(m_StyleUserControl != null)
						m_StyleUserControl.Style = value;
					if(m_PreviewUserControl != null)
						m_PreviewUserControl.Style = value;
				}

				this.SuspendLayout();

				this.RecalcLayout();

				this.ResumeLayout(true);
			}
		}

		/////////////////////////////////////////////////////////////////////////
		// Public Properties
		[DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
		public bool AllowAutomatic
		{
			get
			{
				return this.UseAutomaticPanel.Enabled;
			}
			set
			{
				// Disabling the panel greys out the check box but leaves its Checked state
				// unchanged.
				this.UseAutomaticPanel.Enabled = value;
			}
		}

		/////////////////////////////////////////////////////////////////////////
		// Public Methods
		public void PrepareToEditType(Type attributeType)
		{
			// configure the style editor user control
			ConfigureStyleEditorUC(attributeType);

			// configure the preview user control
			ConfigureStylePreviewUC(attributeType);
		}
		/// <summary>
		/// Shows the given style in the editor and preview but checks "Use automatic", so Attribute
		/// still returns null until the user unchecks it.
		/// </summary>
		public void SetAutomaticAttribute(INAttribute style)
		{
			// check the use automatic check box
			this.UseAutomaticCheckBox.Checked = true;

			if(m_StyleUserControl != null)
				m_StyleUserControl.Style = style;
			if(m_PreviewUserControl != null)
				m_PreviewUserControl.Style = style;

			this.SuspendLayout();

			this.RecalcLayout();

			this.ResumeLayout(true);
		}

		/////////////////////////////////////////////////////////////////////////
		// Protected Methods
		// Clean up any resources being used.
		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
				if (_Container != null)
				{
					_Container.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.CloseButton = new Nevron.UI.WinForm.Controls.NButton();
			this.OKButton = new Nevron.UI.WinForm.Controls.NButton();
			this.UseAutomaticCheckBox = new Nevron.UI.WinForm.Controls.NCheckBox();
			this.StyleUserControlPanel = new System.Windows.Forms.Panel();
			this.UseAutomaticPanel = new System.Windows.Forms.Panel();
			this.RightPanel = new System.Windows.Forms.Panel();
			this.PreviewPanel = new System.Windows.Forms.Panel();
			this.BottomIndentPanel = new System.Windows.Forms.Panel();
			this.LeftIndentPanel = new System.Windows.Forms.Panel();
			this.RightIndentPanel = new System.Windows.Forms.Panel();
			this.MiddleIndentPanel = new System.Windows.Forms.Panel();
			this.UseAutomaticPanel.SuspendLayout();
			this.RightPanel.SuspendLayout();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Dock = System.Windows.Forms.DockStyle.Top;
			this.label1.Location = new System.Drawing.Point(0, 0);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(75, 24);
			this.label1.TabIndex = 11;
			this.label1.Text = "Preview:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
			// 
			// CloseButton
			// 
			this.CloseButton.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
			this.CloseButton.Location = new System.Drawing.Point(0, 328);
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.TabIndex = 9;
			this.CloseButton.Text = "Cancel";
			this.CloseButton.Click += new System.EventHandler(this.OnCloseButtonClicked);
			// 
			// OKButton
			// 
			this.OKButton.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
			this.OKButton.Location = new System.Drawing.Point(0, 296);
			this.OKButton.Name = "OKButton";
			this.OKButton.TabIndex = 8;
			this.OKButton.Text = "OK";
			this.OKButton.Click += new System.EventHandler(this.OnOKButtonClicked);
			// 
			// UseAutomaticCheckBox
			// 
			this.UseAutomaticCheckBox.Location = new System.Drawing.Point(0, 0);
			this.UseAutomaticCheckBox.Name = "UseAutomaticCheckBox";
			this.UseAutomaticCheckBox.Size = new System.Drawing.Size(112, 24);
			this.UseAutomaticCheckBox.TabIndex = 12;
			this.UseAutomaticCheckBox.Text = "Use automatic";
			this.UseAutomaticCheckBox.CheckedChanged += new System.EventHandler(this.OnUseAutomaticCheckedChanged);
			// 
			// StyleUserControlPanel
			// 
			this.StyleUserControlPanel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.StyleUserControlPanel.Location = new System.Drawing.Point(8, 24);
			this.StyleUserControlPanel.Name = "StyleUserControlPanel";
			this.StyleUserControlPanel.Size = new System.Drawing.Size(295, 327);
			this.StyleUserControlPanel.TabIndex = 13;
			// 
			// UseAutomaticPanel
			// 
			this.UseAutomaticPanel.Controls.Add(this.UseAutomaticCheckBox);
			this.UseAutomaticPanel.Dock = System.Windows.Forms.DockStyle.Top;
			this.UseAutomaticPanel.Location = new System.Drawing.Point(8, 0);
			this.UseAutomaticPanel.Name = "UseAutomaticPanel";
			this.UseAutomaticPanel.Size = new System.Drawing.Size(295, 24);
			this.UseAutomaticPanel.TabIndex = 14;
			// 
			// RightPanel
			// 
			this.RightPanel.Controls.Add(this.PreviewPanel);
			this.RightPanel.Controls.Add(this.label1);
			this.RightPanel.Controls.Add(this.CloseButton);
			this.RightPanel.Controls.Add(this.OKButton);
			this.RightPanel.Dock = System.Windows.Forms.DockStyle.Right;
			this.RightPanel.Location = new System.Drawing.Point(311, 0);
			this.RightPanel.Name = "RightPanel";
			this.RightPanel.Size = new System.Drawing.Size(75, 351);
			this.RightPanel.TabIndex = 15;
			// 
			// PreviewPanel
			// 
			this.PreviewPanel.Dock = System.Windows.Forms.DockStyle.Top;
			this.PreviewPanel.Location = new System.Drawing.Point(0, 24);
			this.PreviewPanel.Name = "PreviewPanel";
			this.PreviewPanel.Size = new System.Drawing.Size(75, 75);
			this.PreviewPanel.TabIndex = 12;
			// 
			// BottomIndentPanel
			// 
			this.BottomIndentPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.BottomIndentPanel.Location = new System.Drawing.Point(8, 351);
			this.BottomIndentPanel.Name = "BottomIndentPanel";
			this.BottomIndentPanel.Size = new System.Drawing.Size(378, 8);
			this.BottomIndentPanel.TabIndex = 0;
			// 
			// LeftIndentPanel
			// 
			this.LeftIndentPanel.Dock = System.Windows.Forms.DockStyle.Left;
			this.LeftIndentPanel.Location = new System.Drawing.Point(0, 0);
			this.LeftIndentPanel.Name = "LeftIndentPanel";
			this.LeftIndentPanel.Size = new System.Drawing.Size(8, 359);
			this.LeftIndentPanel.TabIndex = 0;
			// 
			// RightIndentPanel
			// 
			this.RightIndentPanel.Dock = System.Windows.Forms.DockStyle.Right;
			this.RightIndentPanel.Location = new System.Drawing.Point(386, 0);
			this.RightIndentPanel.Name = "RightIndentPanel";
			this.RightIndentPanel.Size = new System.Drawing.Size(8, 359);
			this.RightIndentPanel.TabIndex = 0;
			// 
			// MiddleIndentPanel
			// 
			this.MiddleIndentPanel.Dock = System.Windows.Forms.DockStyle.Right;
			this.MiddleIndentPanel.Location = new System.Drawing.Point(303, 0);
			this.MiddleIndentPanel.Name = "MiddleIndentPanel";
			this.MiddleIndentPanel.Size = new System.Drawing.Size(8, 351);
			this.MiddleIndentPanel.TabIndex = 0;
			// 
			// NStylePreviewEditor
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(394, 359);
			this.Controls.Add(this.StyleUserControlPanel);
			this.Controls.Add(this.UseAutomaticPanel);
			this.Controls.Add(this.MiddleIndentPanel);
			this.Controls.Add(this.RightPanel);
			this.Controls.Add(this.BottomIndentPanel);
			this.Controls.Add(this.LeftIndentPanel);
			this.Controls.Add(this.RightIndentPanel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NStylePreviewEditor";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.UseAutomaticPanel.ResumeLayout(false);
			this.RightPanel.ResumeLayout(false);
			this.ResumeLayout(false);

		}
	
		protected virtual void ConfigureStylePreviewUC(Type styleType)
		{
			// When no style info exists for the type, the current controls and caption stay as
			// they are.
			NStyleInfo styleInfo = NStyleInfoCollection.Instance.FindStyleInfoForType(styleType, null);
			if(styleInfo == null)
				return;

			// An existing preview control is reused when its type already matches; it is replaced
			// only on a type change.
			if(m_PreviewUserControl == null || styleInfo.PreviewControlType != m_PreviewUserControl.GetType())
			{
				// remove the old user control
				if(m_PreviewUserControl != null)
					this.PreviewPanel.Controls.Remove(m_PreviewUserControl);

				m_PreviewUserControl = styleInfo.CreatePreviewControl();
				this.PreviewPanel.Controls.Add(m_PreviewUserControl);
			}
		}
		protected virtual void ConfigureStyleEditorUC(Type styleType)
		{
			NStyleInfo styleInfo = NStyleInfoCollection.Instance.FindStyleInfoForType(styleType, null);
			if(styleInfo == null)
				return;

			// set the caption
			this.Text = styleInfo.EditorCaption;

			// configure the main user control
			if(m_StyleUserControl == null || styleInfo.UserControlType != m_StyleUserControl.GetType())
			{
				// remove the old user control
				if(m_StyleUserControl != null)
				{
					// Unhooked before disposal so the discarded editor no longer drives the
					// preview.
					m_StyleUserControl.StyleChanged -= OnStyleChanged;
					m_StyleUserControl.Dispose();
					this.StyleUserControlPanel.Controls.Remove(m_StyleUserControl);
				}

				// create a new user control
				m_StyleUserControl = styleInfo.CreateStyleUserControl();
				m_StyleUserControl.Location = new Point(0, 0);
				this.StyleUserControlPanel.Controls.Add(m_StyleUserControl);
				m_StyleUserControl.StyleChanged += OnStyleChanged;
			}
			// Re-synced on every call, including when the existing editor is reused.
			m_StyleUserControl.Enabled = !this.UseAutomaticCheckBox.Checked;
		}
		/// <summary>
		/// Width adds the editor, preview column and three indents; height adds the editor,
		/// automatic row and bottom indent. With the designer sizes, a 295x327 editor gives
		/// 295+75+8+8+8 = 394 by 327+24+8 = 359, the designer's ClientSize.
		/// </summary>
		protected virtual void RecalcLayout()
		{
			// Stays 0x0 without an editor, so the form shrinks to just the panels and indents.
			Size mainUCSize = new Size();

			// resize the user control block
			if(m_StyleUserControl != null)
			{
				Size newSize = m_StyleUserControl.Size;
				mainUCSize = new Size(newSize.Width, m_StyleUserControl.Size.Height);
			}

			// resize the from so that it accomodates the preview area
			if(m_PreviewUserControl != null)
			{
				// The preview panel's height and the right column's width follow the preview
				// control's size.
				this.PreviewPanel.Height = m_PreviewUserControl.Size.Height;
				this.RightPanel.Size = new Size(m_PreviewUserControl.Size.Width, this.RightPanel.Size.Height);
			}

			// resize the client size of the form to accomodate the newly resized 
			// style user control and the preview area
			this.ClientSize = new Size(mainUCSize.Width + this.RightPanel.Size.Width + 
				this.LeftIndentPanel.Size.Width + this.RightIndentPanel.Width + 
				this.MiddleIndentPanel.Width,
				mainUCSize.Height + this.UseAutomaticPanel.Height + this.BottomIndentPanel.Height);
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);

			NUIManager.ApplyPalette(this);
		}

		/////////////////////////////////////////////////////////////////////////
		// Event Handlers
		private void OnStyleChanged(object sender, EventArgs e)
		{
			// Keeps the preview in step with each edit; there is nothing to update before a
			// preview control exists.
			if(m_PreviewUserControl != null)
				m_PreviewUserControl.Style = m_StyleUserControl.Style;
		}
		/// <summary>
		/// Registry information is saved only on OK, never on Cancel.
		/// </summary>
		private void OnOKButtonClicked(object sender, EventArgs e)
		{
			// save the style editor user control registry information
			if(m_StyleUserControl != null)
				m_StyleUserControl.SaveRegistryInformation();

			// close the form
			this.DialogResult = DialogResult.OK;
			this.Close();
		}
		private void OnCloseButtonClicked(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}
		/// <summary>
		/// Only toggles editing; Attribute reads Checked directly when the value is requested.
		/// </summary>
		private void OnUseAutomaticCheckedChanged(object sender, EventArgs e)
		{
			if(this.m_StyleUserControl != null)
				this.m_StyleUserControl.Enabled = !this.UseAutomaticCheckBox.Checked;
		}
	}
}
