using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;

namespace Nevron.UI.WinForm.Controls
{
#if LicenseLevel_Complete
	/// <summary>
	/// Frame caption button collection
	/// </summary>
	[Editor("Nevron.Design.UIElementCollectionEditor, Nevron.Design", typeof(System.Drawing.Design.UITypeEditor))]
	public class NFrameCaptionButtonCollection : NCollectionBase
	{
		#region Constructors

		public NFrameCaptionButtonCollection()
		{
		}

		#endregion

		#region Public methods

		/// <summary>
		/// Used to add an item
		/// </summary>
		/// <param name="item">Item to add</param>
		/// <returns>Index of added item</returns>
		public int Add(NFrameCaptionButton item)
		{
			return List.Add(item);
		}
		/// <summary>
		/// Remove an item by value
		/// </summary>
		/// <param name="item">Item to remove</param>
		public void Remove(NFrameCaptionButton item)
		{
			List.Remove(item);
		}

		#endregion

		#region Public properties

		/// <summary>
		/// Indexer
		/// </summary>
		public NFrameCaptionButton this[int index]
		{
			get
			{
				return (NFrameCaptionButton)this.List[index];
			}
		}

		#endregion
	}
#endif
}
