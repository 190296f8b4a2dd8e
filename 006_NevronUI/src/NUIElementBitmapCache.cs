using System.Drawing;
using System.Collections;

namespace Nevron.UI
{
	#region NUIElementBitmapCache
	/// <summary>
	/// Represents a cache for NUIElement specific bitmaps.
	/// </summary>
	public class NUIElementBitmapCache
	{
		#region Constants
		/// <summary>
		/// A constant specifying that the bitmap is a text image bitmap.
		/// </summary>
		public const int BitmapKeyText = 0;
		#endregion

		#region Fields
		internal Hashtable m_CachedBitmaps;
		#endregion

		#region Constructors
		/// <summary>
		/// Class constructor.
		/// </summary>
		public NUIElementBitmapCache()
		{
			// Keys are ints, such as BitmapKeyText. The cache owns stored bitmaps and disposes
			// them on replacement or when cleared.
			m_CachedBitmaps = new Hashtable();
		}
		#endregion

		#region Public Methods

		/// <summary>
		/// Sets an entry in the cache.
		/// </summary>
		/// <param name="key">Key.</param>
		/// <param name="bmp">Cached bitmap.</param>
		public void SetBitmap(int key, Bitmap bmp)
		{
			SetBitmap(key, bmp, true);
		}

		/// <summary>
		/// Sets an entry in the cache.
		/// </summary>
		/// <param name="key">Key.</param>
		/// <param name="bmp">Cached bitmap.</param>
		/// <param name="deleteExisting">Value indicating whether to dispose the bitmap previously stored under the key.</param>
		public void SetBitmap(int key, Bitmap bmp, bool deleteExisting)
		{
			// not stored in cache yet -> add it
			if(!m_CachedBitmaps.ContainsKey(key))
			{
				m_CachedBitmaps.Add(key, bmp);
			}
			else
			{
				// Delete old one
				if(deleteExisting)
				{
					// Disposal errors are swallowed so that the new bitmap is stored anyway.
					try
					{
						Bitmap b = (Bitmap)m_CachedBitmaps[key];
						b.Dispose();
					}
					catch
					{
					}
				}

				// When deleteExisting is false the old bitmap is not disposed here and the caller
				// remains responsible for it.
				m_CachedBitmaps[key] = bmp;
			}
		}

		/// <summary>
		/// Gets a bitmap from the cache.
		/// </summary>
		/// <param name="key">Key.</param>
		/// <returns>A bitmap, or null if there is no entry with the specified key.</returns>
		public Bitmap GetBitmap(int key)
		{
			if(!m_CachedBitmaps.ContainsKey(key))
			{
				return null;
			}

			return (Bitmap)m_CachedBitmaps[key];
		}

		/// <summary>
		/// Clears all entries in the cache.
		/// </summary>
		public void ClearAllEntries()
		{
			IEnumerator ienum = m_CachedBitmaps.GetEnumerator();
			while(ienum.MoveNext())
			{
				DictionaryEntry DE = (DictionaryEntry)ienum.Current;
				
				Bitmap b = DE.Value as Bitmap;
				try
				{
					if(b != null)
					{
						b.Dispose();
					}
				}
				catch
				{
				}
			}

			// Clearing comes after disposal so that no disposed bitmap stays reachable through
			// GetBitmap.
			m_CachedBitmaps.Clear();
		}
		#endregion
	}
	#endregion
}
