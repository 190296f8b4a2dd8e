using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// A text box with a border drawn from the palette and an input mode: in NumericInteger mode it
	/// takes digits (and a leading minus) only, and a text that is no integer does not pass
	/// validation; ErrorMessage, when set, tells the user why.
	/// </summary>
	[ToolboxItem(true)]
	public class NTextBox : TextBox
	{
		public NTextBox()
		{
			m_Border = new NControlBorder(this);
			m_InputMode = TextBoxInputMode.Default;
		}

		#region Properties

		[Category("Nevron.TextBox")]
		[Description("Gets the border of the text box.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NControlBorder Border
		{
			get { return m_Border; }
		}

		[Category("Nevron.TextBox")]
		[DefaultValue(TextBoxInputMode.Default)]
		[Description("Gets or sets what the text box accepts.")]
		public TextBoxInputMode InputMode
		{
			get { return m_InputMode; }
			set { m_InputMode = value; }
		}

		[Category("Nevron.TextBox")]
		[DefaultValue(null)]
		[Description("Gets or sets the message shown when the text does not fit the input mode.")]
		public string ErrorMessage
		{
			get { return m_ErrorMessage; }
			set { m_ErrorMessage = value; }
		}

		#endregion

		#region Input

		/// <summary>
		/// Whether the text fits the input mode.
		/// </summary>
		internal bool IsTextValid(string text)
		{
			if (m_InputMode != TextBoxInputMode.NumericInteger)
				return true;

			int value;
			return text.Length == 0 || int.TryParse(text, out value);
		}

		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			if (m_InputMode == TextBoxInputMode.NumericInteger && !char.IsControl(e.KeyChar))
			{
				bool minus = e.KeyChar == '-' && SelectionStart == 0 && !Text.Contains("-");
				if (!char.IsDigit(e.KeyChar) && !minus)
				{
					e.Handled = true;
					return;
				}
			}

			base.OnKeyPress(e);
		}

		protected override void OnValidating(CancelEventArgs e)
		{
			base.OnValidating(e);

			if (e.Cancel || IsTextValid(Text))
				return;

			e.Cancel = true;
			if (m_ErrorMessage != null && m_ErrorMessage.Length != 0)
				MessageBox.Show(this, m_ErrorMessage);
		}

		#endregion

		#region Fields

		internal NControlBorder m_Border;
		internal TextBoxInputMode m_InputMode;
		internal string m_ErrorMessage;

		#endregion
	}

	/// <summary>
	/// A check box that can leave its background to its parent (TransparentBackground).
	/// </summary>
	[ToolboxItem(true)]
	public class NCheckBox : CheckBox
	{
		public NCheckBox()
		{
			SetStyle(ControlStyles.SupportsTransparentBackColor, true);
		}

		[Category("Nevron.CheckBox")]
		[DefaultValue(false)]
		[Description("Gets or sets whether the check box lets its parent's background show.")]
		public bool TransparentBackground
		{
			get { return m_bTransparentBackground; }
			set
			{
				if (m_bTransparentBackground == value)
					return;

				m_bTransparentBackground = value;
				if (value)
					BackColor = Color.Transparent;
				else
					ResetBackColor();
			}
		}

		internal bool m_bTransparentBackground;
	}
}
