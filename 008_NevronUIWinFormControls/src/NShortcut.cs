/*
 * Holds a shortcut as a key plus modifier flags and renders it as text such as "Ctrl+Shift+S",
 * using a static table of display names for keys whose enum names read poorly. Keyboard events are
 * tested against it either exactly (Match) or loosely (MatchAny). Equality and Clone are based on
 * the two key fields. The static constructor fills the name table before any member can use it.
 */
using System;
using System.Collections;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel;
using System.Text;

using Nevron.Utility;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	#region Class NShortcut
	[
	Serializable,
	Editor(typeof(NPropertyPageEditor), typeof(UITypeEditor))]
	public partial class NShortcut : INPropertyPageProvider, ICloneable
	{
		#region Constructors & Destructors
		public NShortcut(Keys key, Keys modifiers)
		{
			m_Key = key;
			m_Modifiers = modifiers;
		}
		public NShortcut()
		{
			m_Key = Keys.None;
			m_Modifiers = Keys.None;
		}
		#endregion

		#region Overrides
		public override string ToString()
		{
			// With no key the text is "None" even when modifiers are set, so Ctrl alone prints
			// "None".
			if (m_Key == Keys.None)
				return "None";

			StringBuilder strVal = new StringBuilder(20);
			// Modifiers are written in the fixed order Ctrl, Shift, Alt, whatever order they were
			// combined in; Key=S with Control|Shift gives "Ctrl+Shift+S".
			if ((m_Modifiers & Keys.Control) != 0)
				strVal.Append("Ctrl+");
			
			if ((m_Modifiers & Keys.Shift) != 0)
				strVal.Append("Shift+");
			
			if ((m_Modifiers & Keys.Alt) != 0)
				strVal.Append("Alt+");

			strVal.Append(ToString(m_Key));
			return strVal.ToString();
		}
		public static string ToString(Keys key)
		{
			// The SortedList indexer returns null for an absent key, which triggers the fallback
			// to the enum name: NumPad3 gives "Num 3", F5 gives "F5".
			string strKeyStr = (string)m_KeysMap[key];

			if (strKeyStr == null)	
				strKeyStr = key.ToString();

			return strKeyStr;
		}
		public override bool Equals(object obj)
		{
			if (!(obj is NShortcut))
				return false;
			else
			{
				NShortcut sort = obj as NShortcut;
				// Two shortcuts are equal when both the key and the full modifier set are
				// identical.
				return sort.m_Key == m_Key && sort.m_Modifiers == m_Modifiers;
			}
		}
		public override int GetHashCode()
		{
			return base.GetHashCode ();
		}
		#endregion
		
		#region ICloneable Members
		public object Clone()
		{
			return new NShortcut(m_Key, m_Modifiers);
		}
		#endregion

		#region INPropertyPageProvider Members
		[Browsable(false)]
		public NPropertyPage PropertyPage
		{
			get
			{
				// Each read builds a new page bound to this instance, so edits made on the page
				// act on this object.
				return new NShortcutPropertyPage(this);
			}
		}
		#endregion

		#region Public Properties
		[
		NRunTimeBrowsable(true), 
		DefaultValue(Keys.None)
		]
		public Keys Key
		{
			get
			{
				return m_Key;
			}
			set
			{
				m_Key = value;
			}
		}
		[
		NRunTimeBrowsable(true), 
		DefaultValue(Keys.None)
		]
		public Keys Modifiers
		{
			get
			{
				return m_Modifiers;
			}
			set
			{
				m_Modifiers = value;
			}
		}
		[Browsable(false)]
		public Keys Keys
		{
			get
			{
				// Merges the key code and the modifier bits into one value, the same layout as
				// KeyEventArgs.KeyData.
				return m_Key | m_Modifiers;
			}
		}
		#endregion

		#region Public Static Properties
		//---------------------------------------------------------------
		public static NShortcut Empty
		{
			get
			{
				return new NShortcut(Keys.None, Keys.None);
			}
		}
		#endregion

		#region Public Methods
		public bool IsEmpty()
		{
			// A modifier with no key is not empty, even though ToString prints "None" for it.
			return (m_Key == Keys.None) && (m_Modifiers == Keys.None);
		}
		//------------------------------------------------
		public bool Match(KeyEventArgs e)
		{
			// The modifier sets must be identical, so pressing Ctrl+Shift+S does not match a
			// Ctrl+S shortcut.
			return (e.Modifiers == m_Modifiers)
				   &&
				   e.KeyCode == m_Key;
		}
		//------------------------------------------------
		public bool MatchAny(KeyEventArgs e)
		{
			// Without modifiers only the key code is compared, so the key matches whatever
			// modifiers are held.
			if (m_Modifiers == Keys.None)
			{
				return e.KeyCode == m_Key;
			}
			else
			{
				// Sharing a single modifier bit is enough: a Ctrl+Shift+S shortcut matches a
				// Ctrl+S press, but not a plain S press.
				return ((e.Modifiers & m_Modifiers) != Keys.None)
					   &&
					   e.KeyCode == m_Key;
			}
		}
		#endregion

		#region Private Fields
		internal Keys m_Key, m_Modifiers;

		#region Static Fields
		[NonSerialized]
		internal static SortedList m_KeysMap;
		#endregion
		#endregion
		#region Static Constructor
		static NShortcut()
		{
			//initialzie the key map
			m_KeysMap = new SortedList(40);
			
			m_KeysMap.Add(Keys.NumPad0, "Num 0");	
			
			m_KeysMap.Add(Keys.NumPad1, "Num 1");	
			
			m_KeysMap.Add(Keys.NumPad2, "Num 2");	
			
			m_KeysMap.Add(Keys.NumPad3, "Num 3");	
			
			m_KeysMap.Add(Keys.NumPad4, "Num 4");	
			
			m_KeysMap.Add(Keys.NumPad5, "Num 5");	
			
			m_KeysMap.Add(Keys.NumPad6, "Num 6");	
			
			m_KeysMap.Add(Keys.NumPad7, "Num 7");	
			
			m_KeysMap.Add(Keys.NumPad8, "Num 8");	
			
			m_KeysMap.Add(Keys.NumPad9, "Num 9");	
			
			m_KeysMap.Add(Keys.D0, "0");	
			
			m_KeysMap.Add(Keys.D1, "1");	
			
			m_KeysMap.Add(Keys.D2, "2");	
			
			m_KeysMap.Add(Keys.D3, "3");	
			
			m_KeysMap.Add(Keys.D4, "4");	
			
			m_KeysMap.Add(Keys.D5, "5");	
			
			m_KeysMap.Add(Keys.D6, "6");	
			
			m_KeysMap.Add(Keys.D7, "7");	
			
			m_KeysMap.Add(Keys.D8, "8");	
			
			m_KeysMap.Add(Keys.D9, "9");	
			
			m_KeysMap.Add(Keys.Prior, "PageUp");	
			
			m_KeysMap.Add(Keys.Next, "PageDown");	
			
			m_KeysMap.Add(Keys.OemPipe, @"\");	
			
			m_KeysMap.Add(Keys.OemBackslash, @"\");	
			
			m_KeysMap.Add(Keys.OemQuotes, @"""");	
			
			m_KeysMap.Add(Keys.OemQuestion, @"?");	
			
			m_KeysMap.Add(Keys.OemSemicolon, @";");	
			
			m_KeysMap.Add(Keys.Oemtilde, @"`");	
			
			m_KeysMap.Add(Keys.Oemplus, @"=");	
			
			m_KeysMap.Add(Keys.OemMinus, @"-");	
			
			m_KeysMap.Add(Keys.OemOpenBrackets, @"{");	
			
			m_KeysMap.Add(Keys.OemCloseBrackets, @"}");	
			
			m_KeysMap.Add(Keys.OemPeriod, @".");	
			
			m_KeysMap.Add(Keys.Oemcomma, @",");	
			
			m_KeysMap.Add(Keys.Cancel, "Pause");	
			
			m_KeysMap.Add(Keys.Snapshot, "PrintScreen");	
			
			m_KeysMap.Add(Keys.Multiply, @"*");	
			
			m_KeysMap.Add(Keys.Subtract, "Num -");	
			
			m_KeysMap.Add(Keys.Add, "Num +");	
		}
		#endregion
	}
	#endregion
}
