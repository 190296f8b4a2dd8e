using System;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;
using Nevron.Dom;
using Nevron.UI.WinForm.Docking;
using Nevron.UI.WinForm.Dialog;
using Nevron.UI.WinForm.Layout;
using Nevron.UI.WinForm.Input;
using Nevron.UI.WinForm.Shell;


namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The NFontComboBoxCommand is a predefined NControlHostCommand derivative, 
	/// that hosts a NFontComboBox control.
	/// </summary>
	public class NFontComboBoxCommand : NComboBoxCommand
	{
		#region Construction
		public NFontComboBoxCommand() : base ()
		{
		}
		#endregion

		#region Overrides
		/// <summary>
		/// Overriding this factory makes the base constructor host a font combo instead of a plain
		/// one.
		/// </summary>
		protected override NCommandComboBox CreateComboBox()
		{
			return new NFontComboBox(this);
		}
		/// <summary>
		/// Returns whether the Items collection should be serialized.
		/// </summary>
		/// <returns>A Boolean indicating whether the Items collection should be serialized.</returns>
		protected override bool ShouldSerializeItems()
		{
			// The items are never serialized, because the font list is presumably rebuilt by the
			// control rather than stored.
			return false;
		}
		protected override Control CloneControl() 
		{
			return new NFontComboBox(this);
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets a value indicating the drawing style of the NFontComboBoxCommand;
		/// </summary>
		public FontDisplayStyle FontDisplayStyle
		{
			get
			{
				return ((NFontComboBox)m_Control).m_FontDisplayStyle;
			}
			set
			{
				// Setting the same style returns early and skips the costly re-initialisation and
				// repaint.
				if (this.FontDisplayStyle == value)
				{
					return;
				}
				NFontComboBox nc = (NFontComboBox)m_Control;
				nc.m_FontDisplayStyle = value;
				// The font list is rebuilt for the new style before the control is repainted.
				nc.Initialize();

				nc.Invalidate(true);
			}
		}

		#endregion
	}
}
