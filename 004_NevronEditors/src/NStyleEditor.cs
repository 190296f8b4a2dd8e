/*
 * Hosts the editor control that the style registry holds for an attribute type, with a "Use
 * automatic" box above it and OK and Cancel below. PrepareToEditType must run first, because
 * Attribute and SetAutomaticAttribute only pass a style into a control that already exists. The
 * box's state decides whether Attribute reads back the control's style or null. RecalcLayout sizes
 * the form around whichever control is current.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Nevron.Dom;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// The style editor dialog without a preview area, for the attribute styles that have no preview
	/// (interactivity styles, value formatters): the editor control registered for the type (NStyleInfo),
	/// a "Use automatic" box, OK and Cancel. It works as NStylePreviewEditor does otherwise.
	/// </summary>
	public class NStyleEditor : NForm, INAttributeEditor
	{
		private NButton OKButton;
		private NButton CloseButton;
		private NCheckBox UseAutomaticCheckBox;
		private System.Windows.Forms.Panel UseAutomaticPanel;
		private System.Windows.Forms.Panel StyleUserControlPanel;
		private System.Windows.Forms.Panel ButtonsPanel;
		private NStyleEditorUC m_StyleUserControl;

		public NStyleEditor()
		{
			InitializeComponent();

			this.Sizable = false;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowCaptionImage = false;
			// Esc acts like the Cancel button and closes with DialogResult.Cancel.
			this.CancelButton = this.CloseButton;
		}

		#region INAttributeEditor
		/// <summary>
		/// The edited attribute; null means automatic (the box is checked or no editor control exists).
		/// </summary>
		public INAttribute Attribute
		{
			get
			{
				if(m_StyleUserControl == null || this.UseAutomaticCheckBox.Checked)
					return null;
				return m_StyleUserControl.Style;
			}
			set
			{
				// A non-null value does not uncheck the box, so if it was checked before, the
				// getter still returns null.
				if(value == null)
					this.UseAutomaticCheckBox.Checked = true;
				else if(m_StyleUserControl != null)
					m_StyleUserControl.Style = value;

				// Without an editor control this returns and leaves the size unchanged.
				RecalcLayout();
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool AllowAutomatic
		{
			// Disabling the panel locks the box in its current state, so a checked box stays
			// checked.
			get { return this.UseAutomaticPanel.Enabled; }
			set { this.UseAutomaticPanel.Enabled = value; }
		}

		/// <summary>
		/// Creates the editor control registered for the type (or its nearest registered base type).
		/// </summary>
		public void PrepareToEditType(Type attributeType)
		{
			NStyleInfo styleInfo = NStyleInfoCollection.Instance.FindStyleInfoForType(attributeType, null);
			if(styleInfo == null)
				return;

			this.Text = styleInfo.EditorCaption;

			// A control of the same type is reused with its settings. A different type replaces
			// it, and the old one is removed and disposed so only one control stays in the panel.
			if(m_StyleUserControl == null || styleInfo.UserControlType != m_StyleUserControl.GetType())
			{
				if(m_StyleUserControl != null)
				{
					this.StyleUserControlPanel.Controls.Remove(m_StyleUserControl);
					m_StyleUserControl.Dispose();
				}

				m_StyleUserControl = styleInfo.CreateStyleUserControl();
				m_StyleUserControl.Location = new Point(0, 0);
				this.StyleUserControlPanel.Controls.Add(m_StyleUserControl);
			}
			// A new control starts enabled, and the box may have been checked before it existed,
			// so its enabled state is set here.
			m_StyleUserControl.Enabled = !this.UseAutomaticCheckBox.Checked;
		}

		/// <summary>
		/// Shows the style in the editor control while the value stays automatic (the getter gives null).
		/// </summary>
		public void SetAutomaticAttribute(INAttribute style)
		{
			this.UseAutomaticCheckBox.Checked = true;

			if(m_StyleUserControl != null && style != null)
				m_StyleUserControl.Style = style;

			RecalcLayout();
		}
		#endregion

		#region Implementation
		private void InitializeComponent()
		{
			this.OKButton = new NButton();
			this.CloseButton = new NButton();
			this.UseAutomaticCheckBox = new NCheckBox();
			this.UseAutomaticPanel = new System.Windows.Forms.Panel();
			this.StyleUserControlPanel = new System.Windows.Forms.Panel();
			this.ButtonsPanel = new System.Windows.Forms.Panel();
			this.UseAutomaticPanel.SuspendLayout();
			this.ButtonsPanel.SuspendLayout();
			this.SuspendLayout();

			this.UseAutomaticCheckBox.Location = new Point(8, 0);
			this.UseAutomaticCheckBox.Name = "UseAutomaticCheckBox";
			this.UseAutomaticCheckBox.Size = new Size(112, 24);
			this.UseAutomaticCheckBox.Text = "Use automatic";
			this.UseAutomaticCheckBox.CheckedChanged += new EventHandler(this.OnUseAutomaticCheckedChanged);

			this.UseAutomaticPanel.Controls.Add(this.UseAutomaticCheckBox);
			this.UseAutomaticPanel.Dock = DockStyle.Top;
			this.UseAutomaticPanel.Name = "UseAutomaticPanel";
			this.UseAutomaticPanel.Size = new Size(300, 24);

			this.StyleUserControlPanel.Dock = DockStyle.Fill;
			this.StyleUserControlPanel.Name = "StyleUserControlPanel";

			this.OKButton.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			this.OKButton.Location = new Point(136, 8);
			this.OKButton.Name = "OKButton";
			this.OKButton.Text = "OK";
			this.OKButton.Click += new EventHandler(this.OnOKButtonClicked);

			this.CloseButton.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			this.CloseButton.Location = new Point(216, 8);
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.Text = "Cancel";
			this.CloseButton.Click += new EventHandler(this.OnCloseButtonClicked);

			this.ButtonsPanel.Controls.Add(this.OKButton);
			this.ButtonsPanel.Controls.Add(this.CloseButton);
			this.ButtonsPanel.Dock = DockStyle.Bottom;
			this.ButtonsPanel.Name = "ButtonsPanel";
			this.ButtonsPanel.Size = new Size(300, 40);

			this.ClientSize = new Size(300, 200);
			this.Controls.Add(this.StyleUserControlPanel);
			this.Controls.Add(this.UseAutomaticPanel);
			this.Controls.Add(this.ButtonsPanel);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.Name = "NStyleEditor";
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterParent;
			this.UseAutomaticPanel.ResumeLayout(false);
			this.ButtonsPanel.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		// the form takes the editor control's size, with the automatic row above it and the buttons below
		private void RecalcLayout()
		{
			if(m_StyleUserControl == null)
				return;

			Size size = m_StyleUserControl.Size;
			// For example, a 280x264 control gives a client size of 300 (the minimum width) by 264
			// + 24 + 40 = 328.
			this.ClientSize = new Size(Math.Max(size.Width, 300), size.Height + this.UseAutomaticPanel.Height + this.ButtonsPanel.Height);
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);

			NUIManager.ApplyPalette(this);
		}

		private void OnOKButtonClicked(object sender, EventArgs e)
		{
			// Settings are saved only on OK, not on Cancel.
			if(m_StyleUserControl != null)
				m_StyleUserControl.SaveRegistryInformation();

			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private void OnCloseButtonClicked(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}

		private void OnUseAutomaticCheckedChanged(object sender, EventArgs e)
		{
			if(m_StyleUserControl != null)
				m_StyleUserControl.Enabled = !this.UseAutomaticCheckBox.Checked;
		}
		#endregion
	}
}
