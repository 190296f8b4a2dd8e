using System;
using System.Collections;
using System.Drawing;

namespace Nevron.UI
{
	/// <summary>
	/// Class representing a color table
	/// </summary>
	public class NColorTable
	{
		#region Fields

		/// <summary>
		/// A SortedList keeps colors ordered by id, so GetColorAt and Colors follow ascending id
		/// order, not insertion order.
		/// </summary>
		internal SortedList m_ColorIds;
		
		#endregion

		///////////////////////////////////////////////////////////////////////
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		public NColorTable()
		{
			m_ColorIds = new SortedList();
		}

		#endregion
		
		#region Public

		/// <summary>
		/// Gets the color from it's id
		/// </summary>
		/// <param name="id">Id of the color</param>
		public Color GetColor(int id)
		{
			// An unknown id returns Color.Empty instead of throwing.
			if(!m_ColorIds.ContainsKey(id))
				return Color.Empty;

			return (Color)m_ColorIds[id];
		}
		/// <summary>
		/// Sets the color from it's id
		/// </summary>
		/// <param name="id">Id of the color</param>
		/// <param name="value">Color value</param>
		public void SetColor(int id, Color value)
		{
			// Setting an existing id replaces its color.
			if(m_ColorIds.ContainsKey(id))
				m_ColorIds[id] = value;
			else
				m_ColorIds.Add(id, value);
		}
		/// <summary>
		/// Clears the color table
		/// </summary>
		public void Clear()
		{
			m_ColorIds.Clear();
		}
		/// <summary>
		/// Gets the color with the specified index
		/// </summary>
		public Color GetColorAt(int index)
		{
			// An index out of range returns Color.Empty.
			if(index < 0 || index > m_ColorIds.Count - 1)
				return Color.Empty;

			return (Color)m_ColorIds.GetByIndex(index);
		}
		/// <summary>
		/// Gets the color count
		/// </summary>
		public int Count
		{
			get
			{
				return m_ColorIds.Count;
			}
		}
		/// <summary>
		/// Gets an array storing all colors in the color table
		/// </summary>
		public Color[] Colors
		{
			get
			{
				// Returns a new array, so changes to it do not affect the table.
				ICollection values = m_ColorIds.Values;
				Color[] colors = new Color[values.Count];

				values.CopyTo(colors, 0);

				return colors;
			}
		}

		#endregion
	}
}
