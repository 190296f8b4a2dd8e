using System;
using System.Drawing;
using Nevron.GraphicsCore;

namespace Nevron.UI
{
	/// <summary>
	/// Basic event arguments used by some of the UI elements.
	/// </summary>
	public class NMouseEventArgs : EventArgs
	{
		#region Constructors
		/// <summary>
		/// Wraps the Windows Forms mouse args; Handled starts false.
		/// </summary>
		public NMouseEventArgs(System.Windows.Forms.MouseEventArgs e)
		{
			NativeArgs	= e;
			m_Handled = false;
		}
		#endregion

		#region Properties
		public bool Handled
		{
			get
			{
				return m_Handled;
			}
			set
			{
				m_Handled = value;
			}
		}
		#endregion

		#region Fields
		public System.Windows.Forms.MouseEventArgs NativeArgs;
		internal bool m_Handled;
		#endregion
	}

	/// <summary>
	/// Event arguments used by the PropertyChanging event of the NUIItem class
	/// </summary>
	public class NPropertyChangingEventArgs : EventArgs
	{
		#region Constructors
		/// <summary>
		/// Cancel starts false. Handlers can set Cancel, or replace NewValue before the caller
		/// applies it.
		/// </summary>
		public NPropertyChangingEventArgs(string propName, object newValue)
		{
			m_PropertyName = propName;
			m_Cancel = false;
			m_NewValue = newValue;
		}
		#endregion

		#region Properties
		/// <summary>
		/// If Cancel is set to true it will cancel the change of the property.
		/// </summary>
		public bool Cancel
		{
			get
			{
				return m_Cancel;
			}
			set
			{
				m_Cancel = value;
			}
		}

		public string PropertyName
		{
			get
			{
				return m_PropertyName;
			}
		}

		/// <summary>
		/// You can set the new value thus altering the one  that will be set to the property
		/// </summary>
		public object NewValue
		{
			get
			{
				return m_NewValue;
			}
			set
			{
				m_NewValue = value;
			}
		}
		#endregion

		#region Fields
		internal string		m_PropertyName;
		internal bool			m_Cancel;
		internal object		m_NewValue;
		#endregion
	}

	/// <summary>
	/// Carries the name of the changed property and an optional numeric id. With the default
	/// constructor the name is null and the id is 0.
	/// </summary>
	public class NPropertyChangedEventArgs : EventArgs
	{
		#region Constructors
		/// <summary>
		/// Default Constructor. Use it to define a generic changed event 
		/// that indicates that some property has changed, but does not
		/// give any detailed information. 
		/// </summary>
		public NPropertyChangedEventArgs()
		{
		}

		public NPropertyChangedEventArgs(string propName)
		{
			m_PropertyName = propName;
		}

		public NPropertyChangedEventArgs(string propName, int propId) : this(propName)
		{
			m_PropertyId = propId;
		}
		#endregion

		#region Properties
		public string PropName
		{
			get
			{
				return m_PropertyName;
			}
		}

		public int PropId
		{
			get
			{
				return m_PropertyId;
			}
		}
		#endregion

		#region Fields
		internal int			m_PropertyId;
		internal string		m_PropertyName;
		#endregion
	}

	/// <summary>
	/// Basic event arguments used by some of the UI elements.
	/// </summary>
	public class NEventArgs : EventArgs
	{
		#region Constructors
		public NEventArgs()
		{
		}
		#endregion
		#region Properties
		public bool Handled
		{
			get
			{
				return m_Handled;
			}
			set
			{
				m_Handled = value;
			}
		}
		#endregion

		#region Fields
		internal bool	 m_Handled;
		#endregion
	}


	/// <summary>
	/// Cancel event arguments used by some of the UI elements.
	/// </summary>
	public class NCancelEventArgs : System.EventArgs
	{
		#region Constructors
		public NCancelEventArgs()
		{
		}
		#endregion

		#region Properties
		public bool Cancel
		{
			get
			{
				return m_Cancel;
			}
			set
			{
				m_Cancel = value;
			}
		}
		#endregion

		#region Fields
		internal bool m_Cancel;
		#endregion
	}

	/// <summary>
	/// Event used by the ContextMenu event of the NUIItem
	/// </summary>
	public class NContextMenuEventArgs : NEventArgs
	{
		#region Constructors
		/// <summary>
		/// Holds the mouse position in both screen and client coordinates, along with the item
		/// under the mouse.
		/// </summary>
		public NContextMenuEventArgs(Point screen, Point client, INMouseInputElement originator)
		{
			m_ScreenLocation = screen;
			m_ControlLocation = client;
			m_Originator  = originator;
		}
		#endregion

		#region Properties
		/// <summary>
		/// The originator of the event. Is the currently intersecting item
		/// </summary>
		public INMouseInputElement Originator
		{
			get
			{
				return m_Originator;
			}
		}

		/// <summary>
		/// SCreen location of the mouse
		/// </summary>
		public Point ScreenLocation
		{
			get
			{
				return m_ScreenLocation;
			}
		}

		/// <summary>
		/// Client location of the mouse
		/// </summary>
		public Point ClientLocation
		{
			get
			{
				return m_ControlLocation;
			}
		}
		#endregion

		#region Fields
		internal INMouseInputElement	m_Originator;
		internal Point			m_ScreenLocation;
		internal Point			m_ControlLocation;
		#endregion
	}

	/// <summary>
	/// Event arguments that carry a UI item
	/// </summary>
	public class NUIItemEventArgs : NEventArgs
	{
		#region Constructors
		public NUIItemEventArgs(INUIItem item)
		{
			m_Item = item;
		}
		#endregion

		#region Properties
		public INUIItem Item
		{
			get
			{
				return this.m_Item;
			}
		}
		#endregion

		#region Fields
		internal INUIItem m_Item;
		#endregion
	}

}
