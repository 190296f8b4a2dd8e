/*
 * Holds three flags, all true by default, saying whether the command bars editor shows its
 * palette, keyboard and menu options buttons. The Has properties read and write the internal
 * fields and are hidden from the property grid.
 */
using System;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The expandable converter lets the property grid show this object as a nested, expandable
	/// property.
	/// </summary>
	[Serializable]
	[System.ComponentModel.TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter))]
	public class NCommandBarsEditorConfig
	{
		#region Constructors

		public NCommandBarsEditorConfig()
		{
			ShowPaletteButton		= true;
			ShowKeyboardButton		= true;
			ShowMenuOptionsButton	= true;
		}

		#endregion

		#region Public properties

		[System.ComponentModel.Browsable(false)]
		public virtual bool	HasPaletteButton
		{
			get
			{
				return this.ShowPaletteButton;
			}
			set
			{
				ShowPaletteButton = value;
			}
		}

		[System.ComponentModel.Browsable(false)]
		public virtual bool	HasKeyboardButton
		{
			get
			{
				return this.ShowKeyboardButton;
			}
			set
			{
				ShowKeyboardButton = value;
			}
		}

		[System.ComponentModel.Browsable(false)]
		public virtual bool	HasMenuOptionsButton
		{
			get
			{
				return this.ShowMenuOptionsButton;
			}
			set
			{
				ShowMenuOptionsButton = value;
			}
		}

		#endregion

		#region Fields

		internal bool	ShowPaletteButton, 
			ShowKeyboardButton,
			ShowMenuOptionsButton;
	
		#endregion
	}
}
