using System;
using System.Collections;
using System.Collections.Specialized;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// A utility class accesible by the ADK client, which is used to send data to the NFunctionCalculator.
	/// </summary>
	public class NArgumentCollection
	{
		#region Construction

		internal NArgumentCollection()
		{
			m_parentCalc = null;
			m_colDataSeries = new ArrayList();
			m_colDataSeriesNames = new StringCollection();
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Adds a data series to the function argument collection.
		/// </summary>
		/// <param name="ds">The data series to add.</param>
		/// <exception cref="NFunctionException">If the name of the data series is invalid.</exception>
		public void Add(NDataSeries ds)
		{
			// The name is checked for validity first, then for duplicates, before the collection
			// changes.
			if (!IsValidName(ds.Name))
			{
				NFunctionException.ThrowInvalidArgumentName(ds.Name);
			}

			if (FindByName(ds.Name) != null)
			{
				NFunctionException.ThrowDuplicateArgumentName(ds.Name);
			}

			// SetCalculator must have been called before this point, because m_parentCalc is
			// dereferenced.
			m_parentCalc.IsDirty = true;		//dirty the function so that it will be rebuilt

			// Both lists are appended together so that a series and its cached name share the same
			// index.
			m_colDataSeries.Add(ds);
			m_colDataSeriesNames.Add(ds.Name);
		}

		/// <summary>
		/// Removes a data series from a given index in the argument collection.
		/// </summary>
		/// <param name="index">The index in the data series collection.</param>
		public void RemoveAt(int index)
		{
			m_parentCalc.IsDirty = true;    //dirty the function so that it will be rebuilt
			m_colDataSeries.RemoveAt(index);
			m_colDataSeriesNames.RemoveAt(index);
		}

		/// <summary>
		/// Clears the argument collection.
		/// </summary>
		public void Clear()
		{
			m_parentCalc.IsDirty = true;    //dirty the function so that it will be rebuilt
			m_colDataSeries.Clear();
			m_colDataSeriesNames.Clear();
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// Gets the number of data series in this argument collection.
		/// </summary>
		public int Count
		{
			get
			{
				return m_colDataSeries.Count;
			}
		}
		#endregion

		#region Internal Methods
		internal void SetCalculator(NFunctionCalculator calculator)
		{
			m_parentCalc = calculator;
		}
		internal NDataSeries FindByName(string name)
		{
			foreach (NDataSeries ds in m_colDataSeries)
			{
				if (ds.Name == name)
				{
					return ds;
				}
			}
			return null;
		}
		/// <summary>
		/// Series can be renamed after they are added, so cached names are compared against the
		/// current ones. The method returns true only when at least one name changed.
		/// </summary>
		internal bool SynchronizeNames()
		{
			bool bDirty = false;
			for (int i = 0; i < m_colDataSeries.Count; i++)
			{
				NDataSeries ds = (NDataSeries)m_colDataSeries[i];
				if (ds.Name != m_colDataSeriesNames[i])
				{
					if (!IsValidName(ds.Name))
					{
						// A renamed series that now has an invalid name throws, and the cached
						// names updated before it stay updated.
						NFunctionException.ThrowInvalidArgumentName(ds.Name);
					}

					m_colDataSeriesNames[i] = ds.Name;
					bDirty = true;
				}
			}

			if (!bDirty)
			{
				return false;
			}

			// Duplicates are checked only when something changed, and each name is compared
			// against all earlier entries.
			for (int i = m_colDataSeries.Count - 1; i >= 0; i--)
			{
				NDataSeries ds = (NDataSeries)m_colDataSeries[i];
				if (HasNameBefore(ds.Name, i))
				{
					NFunctionException.ThrowDuplicateArgumentName(ds.Name);
				}
			}

			return true;
		}
		#endregion

		///////////////////////////////////////////////////////////////////////////
		// Helpers
		///////////////////////////////////////////////////////////////////////////
		private bool HasNameBefore(string sName, int count)
		{
			for (int i = 0; i < count; i++)
			{
				NDataSeries ds = (NDataSeries)m_colDataSeries[i];
				if (ds.Name == sName)
				{
					return true;    //duplicate found
				}
			}
			return false;
		}

		/// <summary>
		/// A valid name has no braces and at least one non-whitespace character. An empty name is
		/// invalid.
		/// </summary>
		private static bool IsValidName(String sName)
		{
			bool bEmpty = true;
			for (int i = 0; i < sName.Length; i++)
			{
				char c = sName[i];
				if (c == '{')
				{
					return false;
				}
				if (c == '}')
				{
					return false;
				}
				if (!Char.IsWhiteSpace(c))
				{
					bEmpty = false;
				}
			}
			if (bEmpty)
			{
				return false;
			}
			return true;
		}

		///////////////////////////////////////////////////////////////////////////
		// Fields
		///////////////////////////////////////////////////////////////////////////
		private NFunctionCalculator m_parentCalc;
		private ArrayList m_colDataSeries;
		private StringCollection m_colDataSeriesNames;
	}
}
