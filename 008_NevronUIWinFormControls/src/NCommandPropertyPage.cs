/*
 * Shows one command's settings in checkboxes, combo boxes and a text box, and writes each edit
 * back to that command's properties. ShowCommand loads the controls from the command while the
 * counter m_nManualUpdating is raised, and the guarded change handlers return while it is nonzero,
 * so loading never writes values back. Each image combo has a "(none)" entry at position 0, so a
 * combo position is the image index plus one. Text edits are applied only by the Set Text button,
 * which becomes the form's accept button while it is enabled.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;

using Nevron.UI;
using Nevron.UI.WinForm.Design;

namespace Nevron.UI.WinForm.Controls
{
	class NCommandPropertyPage : NPropertyPage
	{
		#region Constructor
		internal NCommandPropertyPage()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
			// Zero means no load is in progress, so user edits reach the command.
			m_nManualUpdating = 0;

			// OnStyleSelectorSelectedChange casts the selected position straight to CommandStyle,
			// and ShowCommand selects by the style's integer value, so the combo's order must
			// match the enum's values.
			m_StyleSelector.FillFromEnum(typeof(CommandStyle), false);
			// OnShowArrowStyleChange casts SelectedItem to ShowArrowStyle, so the items must be
			// the enum values themselves.
			m_ShowArrowStyle.FillFromEnum(typeof(ShowArrowStyle), false);
		}
		#endregion
		
		#region Overrides

		/// <summary>
		/// Disposes this control.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion
		#region Functions public

		/// <summary>
		/// The function sets the command to be shown
		/// </summary>
		/// <param name="comm">The command to be shown</param>
		internal void ShowCommand(NCommand comm)
		{
			// Stored before the null check, so after a null command the guarded handlers see null
			// and do nothing.
			m_SelectedCommand = comm;

			if(comm == null)
			{
				this.Visible = false;
				return;
			}
			else
				this.Visible = true;

			// A counter rather than a flag, so the nested raise in UpdateImageIndexControls
			// doesn't clear it early: it goes 0 to 1 here, 2 inside that call, back to 1, then 0
			// below.
			m_nManualUpdating ++;

			// m_BackgroundImageFader is the "Begin a Group" checkbox and is bound to BeginGroup.
			m_BackgroundImageFader.Checked = comm.m_Properties.m_bBeginGroup;
			m_chkSelectable.Checked = comm.m_Properties.m_bSelectable;

			m_FadeImageBox.Checked = m_SelectedCommand.m_Properties.m_bFadeImage;
			m_ImageShadow.Checked = m_SelectedCommand.m_Properties.m_bImageShadow;
			// The style's integer value is used as the combo position.
			m_StyleSelector.SelectedIndex = (int)comm.m_Properties.m_Style;
			m_ShowArrowStyle.SelectedItem = comm.m_Properties.m_ShowArrowStyle;
			m_TextBox.Text = comm.m_Properties.m_sText; 

			// The text box now holds the command's own text, so there is nothing to apply yet.
			m_SetTextButton.Enabled = false;
			// Menu options are offered only when the command has menu commands.
			m_MenuOptionsButton.Enabled = m_SelectedCommand.m_arrMenuCommands.Count > 0;
			m_chkMenuTextCentered.Checked = comm.m_Properties.m_bMenuCenteredText;

			UpdateImageIndexControls();

			m_nManualUpdating --;

		}

		/// <summary>
		/// The function updates the image indices controls
		/// </summary>
		internal void UpdateImageIndexControls()
		{
			// Clearing the items and setting SelectedIndex raise change events, and the counter
			// keeps them from writing indices back; m_SelectedCommand must not be null here.
			++ m_nManualUpdating;
			
			m_cmbImageIndex.Items.Clear();
			m_cmbSelectedImageIndex.Items.Clear();
			m_PressedImageBox.Items.Clear();

			// Without an image list the three combos stay empty and disabled; the counter is
			// lowered before the early return to keep it balanced.
			if(m_SelectedCommand.m_Properties.m_ImageList == null)
			{
				this.m_cmbImageIndex.Enabled = false;
				this.m_cmbSelectedImageIndex.Enabled = false;
				this.m_PressedImageBox.Enabled = false;

				--m_nManualUpdating;
				return;
			}

			m_cmbImageIndex.Enabled = true;
			m_cmbSelectedImageIndex.Enabled = true;
			m_PressedImageBox.Enabled = true;

			m_cmbImageIndex.ImageList = m_SelectedCommand.m_Properties.m_ImageList;
			m_cmbSelectedImageIndex.ImageList = m_SelectedCommand.m_Properties.m_ImageList;
			m_PressedImageBox.ImageList = m_SelectedCommand.m_Properties.m_ImageList;

			// Position 0 stands for image index -1, meaning no image.
			m_cmbImageIndex.Items.Add(new NListBoxItem(-1,"(none)", false));
			m_cmbSelectedImageIndex.Items.Add(new NListBoxItem(-1,"(none)", false));
			m_PressedImageBox.Items.Add(new NListBoxItem(-1,"(none)", false));

			NListBoxItem item;
			for (int i=0; i<m_SelectedCommand.m_Properties.m_ImageList.Images.Count; i++)
			{
				// One item object is shared by all three combos, its value equal to the image's
				// index.
				item = new NListBoxItem(i,i.ToString(), false);
				m_cmbImageIndex.Items.Add(item);
				m_cmbSelectedImageIndex.Items.Add(item);
				m_PressedImageBox.Items.Add(item);
			}
			// Position is index plus one: index -1 selects position 0 "(none)", index 3 selects
			// position 4.
			m_cmbImageIndex.SelectedIndex = m_SelectedCommand.m_Properties.m_ImageIndex+1;
			m_cmbSelectedImageIndex.SelectedIndex = m_SelectedCommand.m_Properties.m_SelectedImageIndex+1;
			m_PressedImageBox.SelectedIndex = m_SelectedCommand.m_Properties.m_PressedImageIndex+1;
			--m_nManualUpdating;
		}
		#endregion

		#region Function Event Handlers

		/// <summary>
		/// The function implements the event handler of the style selector change
		/// </summary>
		private void OnStyleSelectorSelectedChange(object sender, System.EventArgs e)
		{
			// Ignores events with no command shown or raised by ShowCommand or
			// UpdateImageIndexControls themselves.
			if(m_SelectedCommand == null || m_nManualUpdating != 0)
				return;
			m_SelectedCommand.m_Properties.Style = (CommandStyle)m_StyleSelector.SelectedIndex;
		}

		/// <summary>
		/// The function implements the event handler of the image index changes
		/// </summary>
		private void OnImageIndexChange(object sender, System.EventArgs e)
		{
			if(m_SelectedCommand == null || m_nManualUpdating != 0)
				return;
			// Reverse of the load mapping: position 0 gives -1, position 4 gives 3.
			int nIndex = m_cmbImageIndex.SelectedIndex-1;
			m_SelectedCommand.m_Properties.ImageIndex = nIndex;
		}
		
		/// <summary>
		/// The function implements the event handler of the selected image index changes
		/// </summary>
		private void OnSelectedImageIndexChange(object sender, System.EventArgs e)
		{
			if(m_SelectedCommand == null || m_nManualUpdating != 0)
				return;
			int nIndex = m_cmbSelectedImageIndex.SelectedIndex-1;
			m_SelectedCommand.m_Properties.SelectedImageIndex = nIndex;
		}

		private void OnPressedImageChange(object sender, System.EventArgs e)
		{
			if(m_SelectedCommand == null || m_nManualUpdating != 0)
				return;
			int nIndex = m_PressedImageBox.SelectedIndex-1;
			m_SelectedCommand.m_Properties.PressedImageIndex = nIndex;
		}
		
		private void OnShowArrowStyleChange(object sender, System.EventArgs e)
		{
			if(m_nManualUpdating != 0 || m_SelectedCommand == null)
				return;
			m_SelectedCommand.m_Properties.ShowArrowStyle = (ShowArrowStyle)m_ShowArrowStyle.SelectedItem;
		}

		/// <summary>
		/// The function implements the changing of the text 
		/// </summary>
		private void OnTextTextChanged(object sender, System.EventArgs e)
		{
			// Set Text is enabled only while the typed text differs from the stored text, so
			// typing the old text back disables it again.
			m_SetTextButton.Enabled = m_TextBox.Text != m_SelectedCommand.m_Properties.m_sText;
		}

		/// <summary>
		/// The function implements the event handler of the attributes changes
		/// </summary>
		private void OnAttributeChanged(object sender, System.EventArgs e)
		{
			if(m_SelectedCommand == null || m_nManualUpdating != 0)
				return;
			m_SelectedCommand.m_Properties.BeginGroup = m_BackgroundImageFader.Checked;
		}

		/// <summary>
		/// The function implements the event handler of the Selectable Control
		/// </summary>
		private void OnSelectableAttributeChanged(object sender, System.EventArgs e)
		{
			if(m_SelectedCommand == null || m_nManualUpdating != 0)
				return;
			m_SelectedCommand.m_Properties.Selectable = m_chkSelectable.Checked;
		}

		/// <summary>
		/// The function implements the event handler of the set text button
		/// </summary>
		private void OnSetText(object sender, System.EventArgs e)
		{
			if(m_SelectedCommand == null || m_nManualUpdating != 0)
				return;
			// Disabling the button afterwards fires OnSetTextButtonEnabledChanged, which gives the
			// form its earlier accept button back.
			m_SelectedCommand.m_Properties.Text = m_TextBox.Text;
			m_SetTextButton.Enabled = false;
		}

		/// <summary>
		/// The function implements the event handler of the enabled changes of the set text button
		/// </summary>
		private void OnSetTextButtonEnabledChanged(object sender, System.EventArgs e)
		{
			// Makes Enter apply the text while there is unapplied text; with no parent form there
			// is nothing to switch.
			Form form = this.FindForm();
			if(form == null)
				return;
			
			if(m_SetTextButton.Enabled)
			{
				// Saved only when nothing is saved yet, so a second enable doesn't store
				// m_SetTextButton itself as the button to restore.
				if(m_AcceptedButton == null)
				{
					m_AcceptedButton = form.AcceptButton;
				}
				form.AcceptButton = m_SetTextButton;
			}
			else
			if(m_AcceptedButton != null)
			{
				// m_AcceptedButton is kept after restoring, so later enables reuse the same saved
				// button.
				form.AcceptButton = m_AcceptedButton;
			}
		}
		
		/// <summary>
		/// The function implements the on/off of the fade image attribute
		/// </summary>
		private void OnImageFaderChange(object sender, System.EventArgs e)
		{
			if(m_SelectedCommand == null || m_nManualUpdating != 0)
				return;
			m_SelectedCommand.m_Properties.FadeImage = m_FadeImageBox.Checked;
		}

		/// <summary>
		/// The function implements the on/off of the show image shadow attribute
		/// </summary>
		private void OnImageShadowChange(object sender, System.EventArgs e)
		{
			if(m_SelectedCommand == null || m_nManualUpdating != 0)
				return;
			m_SelectedCommand.m_Properties.ImageShadow = m_ImageShadow.Checked;
		}

		/// <summary>
		/// The function implements the on/off of the show menu text centered attribute
		/// </summary>
		private void OnMenuCenteredTextChange(object sender, System.EventArgs e)
		{
			if(m_SelectedCommand == null || m_nManualUpdating != 0)
				return;
			m_SelectedCommand.m_Properties.MenuCenteredText = m_chkMenuTextCentered.Checked;
		}

		/// <summary>
		/// The function implements the event handler of the Menu Option button.
		/// It shows the menu option of the selected command.
		/// </summary>
		private void OnClickOnMenuOptions(object sender, System.EventArgs e)
		{
			// we have to escape from the menu loop
			if(m_SelectedCommand.m_State.m_State == CommandState.DroppedDown)
				if(m_SelectedCommand.m_Parent != null)
					m_SelectedCommand.m_Parent.SetCommandState(m_SelectedCommand, CommandState.Default);

			// Uses the command renderer's palette when it has a renderer, else the global palette
			// in NUIManager.
			NPalette palette = m_SelectedCommand.Renderer == null ? NUIManager.m_Palette : m_SelectedCommand.Renderer.Palette;
			
			m_SelectedCommand.m_Properties.m_MenuOptions.ShowEditor(palette);
		}
		#endregion

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		protected virtual void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(NCommandPropertyPage));
			this.m_BackgroundImageFader = new Nevron.UI.WinForm.Controls.NCheckBox();
			this.m_lblStyle = new System.Windows.Forms.Label();
			this.m_chkSelectable = new Nevron.UI.WinForm.Controls.NCheckBox();
			this.m_StyleSelector = new Nevron.UI.WinForm.Controls.NComboBox();
			this.m_lblImageIndex = new System.Windows.Forms.Label();
			this.m_cmbImageIndex = new Nevron.UI.WinForm.Controls.NComboBox();
			this.m_lblText = new System.Windows.Forms.Label();
			this.m_TextBox = new Nevron.UI.WinForm.Controls.NTextBox();
			this.m_SetTextButton = new Nevron.UI.WinForm.Controls.NButton();
			this.m_cmbSelectedImageIndex = new Nevron.UI.WinForm.Controls.NComboBox();
			this.m_lblSelectedImageIndex = new System.Windows.Forms.Label();
			this.m_FadeImageBox = new Nevron.UI.WinForm.Controls.NCheckBox();
			this.m_PressedImageBox = new Nevron.UI.WinForm.Controls.NComboBox();
			this.m_lblPressedImageIndex = new System.Windows.Forms.Label();
			this.m_MenuOptionsButton = new Nevron.UI.WinForm.Controls.NButton();
			this.m_ImageShadow = new Nevron.UI.WinForm.Controls.NCheckBox();
			this.m_chkMenuTextCentered = new Nevron.UI.WinForm.Controls.NCheckBox();
			this.m_lblShowPopupArrow = new System.Windows.Forms.Label();
			this.m_ShowArrowStyle = new Nevron.UI.WinForm.Controls.NComboBox();
			this.SuspendLayout();
			// 
			// m_BackgroundImageFader
			// 
			this.m_BackgroundImageFader.Location = new System.Drawing.Point(120, 192);
			this.m_BackgroundImageFader.Name = "m_BackgroundImageFader";
			this.m_BackgroundImageFader.Size = new System.Drawing.Size(96, 24);
			this.m_BackgroundImageFader.TabIndex = 6;
			this.m_BackgroundImageFader.Text = "Begin a Group";
			this.m_BackgroundImageFader.CheckedChanged += new System.EventHandler(OnAttributeChanged);
			// 
			// m_lblStyle
			// 
			this.m_lblStyle.Location = new System.Drawing.Point(27, 8);
			this.m_lblStyle.Name = "label1";
			this.m_lblStyle.Size = new System.Drawing.Size(85, 24);
			this.m_lblStyle.TabIndex = 1;
			this.m_lblStyle.Text = "Style:";
			this.m_lblStyle.TextAlign = ContentAlignment.MiddleRight;
			// 
			// m_chkSelectable
			// 
			this.m_chkSelectable.Location = new System.Drawing.Point(224, 192);
			this.m_chkSelectable.Name = "m_chkSelectable";
			this.m_chkSelectable.Size = new System.Drawing.Size(88, 24);
			this.m_chkSelectable.TabIndex = 7;
			this.m_chkSelectable.Text = "Selectable";
			this.m_chkSelectable.CheckedChanged += new System.EventHandler(OnSelectableAttributeChanged);
			// 
			// m_StyleSelector
			// 
			this.m_StyleSelector.Location = new System.Drawing.Point(120, 8);
			this.m_StyleSelector.Name = "m_StyleSelector";
			this.m_StyleSelector.Size = new System.Drawing.Size(128, 22);
			this.m_StyleSelector.TabIndex = 0;
			this.m_StyleSelector.Text = "nComboBox1";
			this.m_StyleSelector.SelectedIndexChanged += new System.EventHandler(OnStyleSelectorSelectedChange);
			// 
			// m_lblImageIndex
			// 
			this.m_lblImageIndex.Location = new System.Drawing.Point(3, 72);
			this.m_lblImageIndex.Name = "label2";
			this.m_lblImageIndex.Size = new System.Drawing.Size(112, 24);
			this.m_lblImageIndex.TabIndex = 6;
			this.m_lblImageIndex.Text = "Image Index:";
			this.m_lblImageIndex.TextAlign = ContentAlignment.MiddleRight;
			// 
			// m_cmbImageIndex
			// 
			this.m_cmbImageIndex.Location = new System.Drawing.Point(120, 72);
			this.m_cmbImageIndex.Name = "m_cmbImageIndex";
			this.m_cmbImageIndex.Size = new System.Drawing.Size(128, 22);
			this.m_cmbImageIndex.TabIndex = 1;
			this.m_cmbImageIndex.Text = "nComboBox2";
			this.m_cmbImageIndex.SelectedIndexChanged += new System.EventHandler(OnImageIndexChange);
			// 
			// m_lblText
			// 
			this.m_lblText.Location = new System.Drawing.Point(43, 168);
			this.m_lblText.Name = "label3";
			this.m_lblText.Size = new System.Drawing.Size(72, 24);
			this.m_lblText.TabIndex = 8;
			this.m_lblText.Text = "&Text:";
			this.m_lblText.TextAlign = ContentAlignment.MiddleRight;
			// 
			// m_TextBox
			// 
			this.m_TextBox.Location = new System.Drawing.Point(120, 168);
			this.m_TextBox.Name = "m_TextBox";
			this.m_TextBox.Size = new System.Drawing.Size(128, 20);
			this.m_TextBox.TabIndex = 4;
			this.m_TextBox.Text = "";
			this.m_TextBox.TextChanged += new System.EventHandler(OnTextTextChanged);
			// 
			// m_SetTextButton
			// 
			this.m_SetTextButton.Location = new System.Drawing.Point(256, 168);
			this.m_SetTextButton.Name = "m_SetTextButton";
			this.m_SetTextButton.Size = new System.Drawing.Size(80, 21);
			this.m_SetTextButton.TabIndex = 5;
			this.m_SetTextButton.Text = "Set Te&xt";
			this.m_SetTextButton.Click += new System.EventHandler(OnSetText);
			this.m_SetTextButton.EnabledChanged += new System.EventHandler(OnSetTextButtonEnabledChanged);
			// 
			// m_cmbSelectedImageIndex
			// 
			this.m_cmbSelectedImageIndex.Location = new System.Drawing.Point(120, 104);
			this.m_cmbSelectedImageIndex.Name = "m_cmbSelectedImageIndex";
			this.m_cmbSelectedImageIndex.Size = new System.Drawing.Size(128, 22);
			this.m_cmbSelectedImageIndex.TabIndex = 2;
			this.m_cmbSelectedImageIndex.Text = "nComboBox2";
			this.m_cmbSelectedImageIndex.SelectedIndexChanged += new System.EventHandler(OnSelectedImageIndexChange);
			// 
			// m_lblSelectedImageIndex
			// 
			this.m_lblSelectedImageIndex.Location = new System.Drawing.Point(-5, 104);
			this.m_lblSelectedImageIndex.Name = "label4";
			this.m_lblSelectedImageIndex.Size = new System.Drawing.Size(120, 24);
			this.m_lblSelectedImageIndex.TabIndex = 11;
			this.m_lblSelectedImageIndex.Text = "Selected Image Index:";
			this.m_lblSelectedImageIndex.TextAlign = ContentAlignment.MiddleRight;
			// 
			// m_FadeImageBox
			// 
			this.m_FadeImageBox.Location = new System.Drawing.Point(120, 216);
			this.m_FadeImageBox.Name = "m_FadeImageBox";
			this.m_FadeImageBox.Size = new System.Drawing.Size(96, 24);
			this.m_FadeImageBox.TabIndex = 9;
			this.m_FadeImageBox.Text = "Fade Image";
			this.m_FadeImageBox.CheckedChanged += new System.EventHandler(OnImageFaderChange);
			// 
			// m_PressedImageBox
			// 
			this.m_PressedImageBox.Location = new System.Drawing.Point(120, 136);
			this.m_PressedImageBox.Name = "m_PressedImageBox";
			this.m_PressedImageBox.Size = new System.Drawing.Size(128, 22);
			this.m_PressedImageBox.TabIndex = 3;
			this.m_PressedImageBox.SelectedIndexChanged += new System.EventHandler(OnPressedImageChange);
			// 
			// m_lblPressedImageIndex
			// 
			this.m_lblPressedImageIndex.Location = new System.Drawing.Point(-5, 136);
			this.m_lblPressedImageIndex.Name = "label5";
			this.m_lblPressedImageIndex.Size = new System.Drawing.Size(120, 24);
			this.m_lblPressedImageIndex.TabIndex = 14;
			this.m_lblPressedImageIndex.Text = "Pressed Image Index:";
			this.m_lblPressedImageIndex.TextAlign = ContentAlignment.MiddleRight;
			// 
			// m_MenuOptionsButton
			// 
			this.m_MenuOptionsButton.Location = new System.Drawing.Point(120, 272);
			this.m_MenuOptionsButton.Name = "m_MenuOptionsButton";
			this.m_MenuOptionsButton.Size = new System.Drawing.Size(96, 24);
			this.m_MenuOptionsButton.TabIndex = 11;
			this.m_MenuOptionsButton.Text = "Menu Options...";
			this.m_MenuOptionsButton.Click += new System.EventHandler(this.OnClickOnMenuOptions);
			// 
			// m_ImageShadow
			// 
			this.m_ImageShadow.Location = new System.Drawing.Point(224, 216);
			this.m_ImageShadow.Name = "m_ImageShadow";
			this.m_ImageShadow.Size = new System.Drawing.Size(96, 24);
			this.m_ImageShadow.TabIndex = 10;
			this.m_ImageShadow.Text = "Image Shadow";
			this.m_ImageShadow.CheckedChanged += new System.EventHandler(OnImageShadowChange);
			// 
			// m_chkMenuTextCentered
			// 
			this.m_chkMenuTextCentered.Location = new System.Drawing.Point(120, 240);
			this.m_chkMenuTextCentered.Name = "m_chkMenuTextCentered";
			this.m_chkMenuTextCentered.Size = new System.Drawing.Size(128, 24);
			this.m_chkMenuTextCentered.TabIndex = 15;
			this.m_chkMenuTextCentered.Text = "Menu Centered Text";
			this.m_chkMenuTextCentered.TransparentBackground = true;
			this.m_chkMenuTextCentered.CheckedChanged += new System.EventHandler(OnMenuCenteredTextChange);
			// 
			// m_lblShowPopupArrow
			// 
			this.m_lblShowPopupArrow.Location = new System.Drawing.Point(8, 40);
			this.m_lblShowPopupArrow.Name = "label6";
			this.m_lblShowPopupArrow.Size = new System.Drawing.Size(104, 24);
			this.m_lblShowPopupArrow.TabIndex = 16;
			this.m_lblShowPopupArrow.Text = "Show Arrow Style:";
			this.m_lblShowPopupArrow.TextAlign = ContentAlignment.MiddleRight;
			// 
			// m_ShowArrowStyle
			// 
			this.m_ShowArrowStyle.Location = new System.Drawing.Point(120, 40);
			this.m_ShowArrowStyle.Name = "m_ShowArrowStyle";
			this.m_ShowArrowStyle.Size = new System.Drawing.Size(128, 22);
			this.m_ShowArrowStyle.TabIndex = 17;
			this.m_ShowArrowStyle.Text = "nComboBox1";
			this.m_ShowArrowStyle.SelectedIndexChanged += new System.EventHandler(this.OnShowArrowStyleChange);
			// 
			// NCommandPropertyPage
			// 
			
			this.Controls.Add(this.m_ShowArrowStyle);
			this.Controls.Add(this.m_lblShowPopupArrow);
			this.Controls.Add(this.m_chkMenuTextCentered);
			this.Controls.Add(this.m_ImageShadow);
			this.Controls.Add(this.m_MenuOptionsButton);
			this.Controls.Add(this.m_PressedImageBox);
			this.Controls.Add(this.m_lblPressedImageIndex);
			this.Controls.Add(this.m_FadeImageBox);
			this.Controls.Add(this.m_cmbSelectedImageIndex);
			this.Controls.Add(this.m_lblSelectedImageIndex);
			this.Controls.Add(this.m_SetTextButton);
			this.Controls.Add(this.m_TextBox);
			this.Controls.Add(this.m_lblText);
			this.Controls.Add(this.m_cmbImageIndex);
			this.Controls.Add(this.m_lblImageIndex);
			this.Controls.Add(this.m_StyleSelector);
			this.Controls.Add(this.m_chkSelectable);
			this.Controls.Add(this.m_lblStyle);
			this.Controls.Add(this.m_BackgroundImageFader);
			this.Name = "NCommandPropertyPage";
			this.Size = new System.Drawing.Size(344, 304);
			this.ResumeLayout(false);

		}
		#endregion

		#region Fields private
		/// <summary>
		/// Disposed in Dispose only when it is not null and disposing is true.
		/// </summary>
		private System.ComponentModel.Container components = null;

		private NCheckBox m_BackgroundImageFader;
		private System.Windows.Forms.Label m_lblStyle;
		private NCheckBox m_chkSelectable;
		private NComboBox m_StyleSelector;
		private System.Windows.Forms.Label m_lblImageIndex;
		private NComboBox m_cmbImageIndex;
		private System.Windows.Forms.Label m_lblText;
		private NTextBox m_TextBox;
		/// <summary>
		/// The command being edited; null hides the page and makes the guarded handlers do nothing.
		/// </summary>
		internal NCommand m_SelectedCommand;
		/// <summary>
		/// Load nesting depth; nonzero means control changes come from code and must not be written
		/// to the command.
		/// </summary>
		internal int m_nManualUpdating;
		private NComboBox m_cmbSelectedImageIndex;
		private System.Windows.Forms.Label m_lblSelectedImageIndex;
		private NCheckBox m_FadeImageBox;
		private NComboBox m_PressedImageBox;
		private System.Windows.Forms.Label m_lblPressedImageIndex;
		private NButton m_MenuOptionsButton;
		private NCheckBox m_ImageShadow;
		private NCheckBox m_chkMenuTextCentered;
		/// <summary>
		/// The form's accept button from before Set Text took over, restored when Set Text is
		/// disabled.
		/// </summary>
		internal IButtonControl m_AcceptedButton;
		private NComboBox m_ShowArrowStyle;
		private System.Windows.Forms.Label m_lblShowPopupArrow;
		private NButton m_SetTextButton;
		#endregion
	}
}
