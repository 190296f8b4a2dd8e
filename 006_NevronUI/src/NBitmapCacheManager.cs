using System.Drawing;
using System.Collections;
using System.Security;
using System.Drawing.Drawing2D;
using System.Security.Permissions;


namespace Nevron.UI
{
#region NBitmapCacheManager
/// <summary>
/// A singleton class that is used to manage NUIElementBitmapCaches.
/// </summary>
public sealed class NBitmapCacheManager
{	
	#region Constructors
	/// <summary>
	/// Constructor.
	/// </summary>
	public NBitmapCacheManager()
	{
		// Maps each element to its own bitmap cache. There is no locking, so use it from one
		// thread.
		m_CacheTable = new Hashtable();
	}
	#endregion

	#region Public Methods

	/// <summary>
	/// Returns the cache, for a given element.
	/// </summary>
	/// <param name="element">Element to look for.</param>
	/// <returns>A cache that is associated with a given element, or null of none is found.</returns>
	public NUIElementBitmapCache GetCache(INUIElement element)
	{
		// Lookup relies on the element's Equals and GetHashCode. A null element makes ContainsKey
		// throw.
		if (!m_CacheTable.ContainsKey(element))
			return null;

		// return the cache, associated with the element
		return (NUIElementBitmapCache)m_CacheTable[element];
	}

	/// <summary>
	/// Set a bitmap for an element.
	/// </summary>
	/// <param name="element">The element that is associated with the cache.</param>
	/// <param name="bitmapKey">The key that is used to cache the bitmap.</param>
	/// <param name="bmp">The bitmap to cache.</param>
	public void SetBitmap(INUIElement element, int bitmapKey, Bitmap bmp)
	{
		// the element doesn't have a cache associated with it
		NUIElementBitmapCache cache = GetCache(element);

		// A cache is created the first time an element stores a bitmap. ClearAllEntries empties it
		// but keeps the table entry, so the element stays referenced by the manager.
		if (cache == null)
		{
			cache = new NUIElementBitmapCache();
			m_CacheTable.Add(element, cache);
		}

		cache.SetBitmap(bitmapKey, bmp, true);
	}

	/// <summary>
	/// Returns an element bitmap.
	/// </summary>
	/// <param name="element">Element to look for.</param>
	/// <param name="bitmapKey">The bitmap key.</param>
	/// <returns>The cached bitmap, or null.</returns>
	public Bitmap GetBitmap(INUIElement element, int bitmapKey)
	{
		if (!m_CacheTable.ContainsKey(element))
			return null;

		// return the bitmap associated with the element
		NUIElementBitmapCache cache = (NUIElementBitmapCache)m_CacheTable[element];

		// This returns whatever the element cache yields for an unknown key; it is null only when
		// the element itself has no cache.
		return cache.GetBitmap(bitmapKey);
	}

	/// <summary>
	/// Clears all cached bitmaps of an element.
	/// </summary>
	/// <param name="element">The element which cache should be cleared.</param>
	public void ClearAllEntries(INUIElement element)
	{
		// the element doesn't have a cache associated with it		
		NUIElementBitmapCache cache = GetCache(element);

		if (cache == null)
			return;

		cache.ClearAllEntries();
	}

	#endregion

	#region Public Static Fields
	/// <summary>
	/// Contains the singleton NBitmapCacheManager instance.
	/// </summary>
	public static readonly NBitmapCacheManager Instance = new NBitmapCacheManager();
	#endregion

	#region Private Members
	internal Hashtable m_CacheTable;
	#endregion
}
#endregion
}
