using System;
using System.Collections;

namespace Nevron.Grid
{
	/// <summary>
	/// This class is a hashmap that contain style for the grid, panels, ranges and cells.
	/// Panel and Range styles are merged with the grid style. A cell style is merged with both
	/// range and grid styles.
	/// </summary>
	[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
	public class NStyle : Hashtable, ICloneable
	{
		#region Constructor
		/// <summary>
		/// Default Constructor
		/// </summary>
		public NStyle()
		{}
		#endregion	// Constructor

		#region Methods
		/// <summary>
		/// Merges the contents of a style with this style.
		/// </summary>
		/// <param name="style">Style to merge</param>
		public void Merge(NStyle style)
		{
			// Keys that already exist are overwritten, so the merged style takes precedence;
			// merging in the grid style last would let it override cell values.
			foreach(object key in style.Keys)
				this[key] = style[key];
		}
		/// <summary>
		/// Gets copy of this style.
		/// </summary>
		/// <returns>A copy of this style.</returns>
		public override object Clone()
		{
			object key;
			NStyle style = new NStyle();

			// The copy is shallow: it is a new table, but the value objects are shared with this
			// style, so changing a shared value object changes both styles.
			foreach(object obKey in Keys)
			{
				key = this[obKey];
				style[obKey] = key;
			}
				
			return style;
		}
		#endregion	// Methods
	}
}
