using System.Resources;

using Nevron.Utility;


namespace Nevron.Dom
{
	/// <summary>
	/// NFR contains all localizable strings for Nevron.Dom.
	/// </summary>
	public class NFR
	{
		//NElementEventSink service name
		public static string ServiceNodeEventSink = "Node Event Sink Service";
		//NElementHistory service name
		public static string ServiceElementHistory = "Element History Service";
		//History operation insert element
		public static string HistoryOperationInsertElement = "Insert element";
		//History operation remove element
		public static string HistoryOperationRemoveElement = "Remove element";
		//History operation set element index
		public static string HistoryOperationSetElementIndex = "Set element index";
		//History transaction remove all elements
		public static string HistoryTransactionRemoveAllElements = "Remove all elements";
		//History transaction remove element
		public static string HistoryTransactionRemoveElement = "Remove element";
		//History format element property change
		public static string HistoryFormatElementPropertyChange = "Property {0} change";
		//History format attribute property change
		public static string HistoryFormatAttributePropertyChange = "Property {0} of attribute {1} change";

		#region Hidden Constructor

		/// <summary>
		/// Hidden from editors so that the string table is reached only through its static members.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public NFR()
		{}

		#endregion
	}
}
