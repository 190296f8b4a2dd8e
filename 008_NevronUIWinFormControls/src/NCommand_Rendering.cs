/*
 * Holds the per-command layout and interaction state that rendering code reads and writes: bounds,
 * state, style, measured text size, visibility flags, index and level. The constructor resets
 * everything to an image-style, default-state command with visible text at level 1. The public
 * properties are read-only, and the internal fields are changed directly by code in the same
 * assembly.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Text;
using System.Windows.Forms;

using Nevron.UI.WinForm.Docking;
using Nevron.Utility;
using Nevron.UI.WinForm.Const;
using Nevron.Diagnostics;

namespace Nevron.UI.WinForm.Controls
{
	using Color = System.Drawing.Color;

	/// <summary>
	/// These attributes hide the class from IntelliSense and from the property grid.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[Browsable(false)]
	public class NCommand_Rendering
	{
		#region Construction

		/// <summary>
		/// Constructs an instance of this class
		/// </summary>
		/// <param name="parent">Owner command</param>
		internal NCommand_Rendering(NCommand parent)
		{
			m_OwnerCommand	 = parent;
			m_State			 = CommandState.Default;
			m_CurrStyle		 = CommandStyle.Image;
			m_Bounds		 = Rectangle.Empty;
			m_TextSize		 = Size.Empty;
			m_VisibleMask	 = Size.Empty;
			m_Capture		 = false;
			m_bTextVisible 	 = true;	 
			m_iLevel		 = 1;
			m_bReorderOnSwap = false;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets the rectangle where the command is drawn
		/// </summary>
		public Rectangle Bounds
		{
			get
			{
				return m_Bounds;
			}
		}

		/// <summary>
		/// Gets the state of the command
		/// </summary>
		public CommandState State
		{
			get
			{
				return this.m_State;
			}
		}

		/// <summary>
		/// Gets the Visible state
		/// </summary>
		public bool Visible
		{
			get
			{
				// A command is visible only when it is not collapsed, its owner's visible property
				// is set, and m_bDevVisible is false. Note that a true m_bDevVisible hides it.
				if (m_Collapsed)
					return false;

				if (!m_OwnerCommand.m_Properties.m_bVisible)
					return false;

				if (m_bDevVisible)
					return false;

				return true;
			}
		}

        public Size TextSize
        {
            get
            {
                return m_TextSize;
            }
        }

		public bool Capture
		{
			get
			{
				return m_Capture;
			}
		}

		public bool Wrapped
		{
			get
			{
				return m_Wrapped;
			}
		}

		#endregion

		#region Fields

		internal CommandState m_State;
		internal CommandStyle m_CurrStyle;
		internal bool m_bReorderOnSwap;
		internal Rectangle m_Bounds;
		internal Size m_TextSize;
		internal Size m_VisibleMask;
		internal bool m_Collapsed;
		internal bool m_Capture;
		internal bool m_Wrapped;
		internal bool m_bDevVisible;
		internal bool m_bTextVisible;
		internal int m_iIndex;
		internal int m_iLevel;
		/// <summary>
		/// Excludes the back-reference to the owning command from formatter-based serialization.
		/// </summary>
		[NonSerialized]
		internal NCommand m_OwnerCommand;

		#endregion
	}
}
