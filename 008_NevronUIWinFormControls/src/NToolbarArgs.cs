using System.Windows.Forms;
using Nevron.UI;
using Nevron.UI.WinForm.Input;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	#region DocumentEventArgs
	/// <summary>
	/// Represents the event data for events that involve NUIDocument objects.
	/// </summary>
	public class DocumentEventArgs : NEventArgs
	{
		#region Fields
		/// <summary>
		/// Holds the document passed in, which may be null; it cannot be changed after
		/// construction.
		/// </summary>
		internal NUIDocument				m_Document;
		#endregion

		#region Constructors
		/// <summary>
		/// Initializes a new instance of the DocumentEventArgs class.
		/// </summary>
		/// <param name="doc">A reference to a document</param>
		public DocumentEventArgs(NUIDocument doc)
		{
			//////////////////////////////////////////////////////
			// Initialize members.
			m_Document				= doc;
		}
		#endregion

		#region Properties
		/// <summary>
		/// Gets a reference to the document.
		/// </summary>
		public NUIDocument Document
		{
			get
			{
				return m_Document;
			}
		}
		#endregion
	}
	#endregion
	//////////////////////////////////////// DocumentCancelEventArgs ////////////////////////////////////////
	/// <summary>
	/// Represents the event data for events that involve NUIDocument objects 
	/// and could be canceled.
	/// </summary>
	public class DocumentCancelEventArgs : NCancelEventArgs
	{
		#region Fields
		/// <summary>
		/// Holds the document passed in, which may be null; cancellation is carried by the
		/// NCancelEventArgs base.
		/// </summary>
		internal NUIDocument				m_Document;
		#endregion

		#region Constructors
		/// <summary>
		/// Initializes a new instance of the DocumentCancelEventArgs class.
		/// </summary>
		/// <param name="doc">A reference to a document</param>
		public DocumentCancelEventArgs(NUIDocument doc)
		{
			//////////////////////////////////////////////////////
			// Initialize members.
			m_Document				= doc;
		}
		#endregion

		#region Properties
		/// <summary>
		/// Gets a reference to the document.
		/// </summary>
		public NUIDocument Document
		{
			get
			{
				return m_Document;
			}
		}
		#endregion
	}
}
