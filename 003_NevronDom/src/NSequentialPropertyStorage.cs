using System;
using Nevron.Utility;

namespace Nevron.Dom
{
	#region NSequentialPropertyStorage

	/// <summary>
	/// Compact sparse storage. Keys are grouped in fours that share one bucket, and buckets are
	/// kept sorted by key index so they can be found by binary search.
	/// </summary>
	[Serializable]
	public class NSequentialPropertyStorage : ICloneable
	{
		#region Fields

		private NBucket[] m_List;

		#endregion

		#region Construction

		/// <summary>
		/// Default constructor.
		/// </summary>
		public NSequentialPropertyStorage()
		{
			m_List = null;
		}

		#endregion
		
		#region ICloneable implementation

		/// <summary>
		/// Makes a deep copy of the NSequentialPropertyStorage instance by cloning all of it's
		/// private properties and fields.
		/// </summary>
		/// <returns>A cloned instance of the NSequentialPropertyStorage class.</returns>
		public object Clone()
		{
			NSequentialPropertyStorage clone = new NSequentialPropertyStorage();
			if(m_List != null)
			{
				int count = m_List.Length;
				clone.m_List = new NBucket[count];

				for(int i = 0; i < count; i++)
				{
					// The new array is filled by writing through a reference to each slot, and
					// every value is deep-cloned through NBucket.Clone.
					ref NBucket bucket = ref clone.m_List[i];
					bucket = (NBucket)m_List[i].Clone();
				}
			}

			return clone;
		}

		#endregion

		#region Storage instance management

		/// <summary>
		/// Determines whether a value is assigned to a given key.
		/// </summary>
		/// <param name="key">The associated key.</param>
		/// <returns>True if the property with the associated key is set.</returns>
		public bool Contains(int key)
		{
			// extract the position in the key
			byte id;
			// The low 2 bits choose one of the bucket's four values. For example, key 13 gives
			// value index 1 inside bucket key 12.
			ushort indexKey = GetIndexKey(key, out id);

			// locate the property by its key id
			int pos;
			if(!Locate(indexKey, out pos))
				return false;

			// check if the value has been initialized
			switch(id)
			{
				case 0:
					return (m_List[pos].m_Mask & (byte)ValueMask.Value1) != 0;
				case 1:
					return (m_List[pos].m_Mask & (byte)ValueMask.Value2) != 0;
				case 2:
					return (m_List[pos].m_Mask & (byte)ValueMask.Value3) != 0;
				case 3:
					return (m_List[pos].m_Mask & (byte)ValueMask.Value4) != 0;

				// The default case is unreachable, because id is always in 0..3.
				default:
					return false;
			}
		}

		/// <summary>
		/// Gets the value associated with a given key.
		/// If the key is not found, null is returned.
		/// </summary>
		/// <param name="key">The associated key.</param>
		/// <returns>Null or the value associated to the specified key.</returns>
		public object GetValue(int key)
		{
			bool found;
			return this.GetValue(key, out found);
		}
		/// <summary>
		/// Gets the value associated with a given key.
		/// This methods also contains a parameter that sets to indicate whether
		/// a value was found or was off.
		/// Use this overload when the default value of a property can be overridden.
		/// </summary>
		/// <param name="key">The associated key.</param>
		/// <param name="found">Indicates whether the property was in the store.</param>
		/// <returns>Null or the value.</returns>
		public object GetValue(int key, out bool found)
		{
			found = false;

			// extract the position in the key
			byte id;
			ushort indexKey = GetIndexKey(key, out id);

			// locate the property by its key id
			int pos;
			if(!Locate(indexKey, out pos))
				return null;

			// check if the value has been initialized
			switch(id)
			{
				case 0:
				{
					if((m_List[pos].m_Mask & (byte)ValueMask.Value1) == 0)
						return null;

					found = true;
					return m_List[pos].m_Value1;
				}
				case 1:
				{
					if((m_List[pos].m_Mask & (byte)ValueMask.Value2) == 0)
						return null;

					found = true;
					return m_List[pos].m_Value2;
				}
				case 2:
				{
					if((m_List[pos].m_Mask & (byte)ValueMask.Value3) == 0)
						return null;

					found = true;
					return m_List[pos].m_Value3;
				}
				case 3:
				{
					if((m_List[pos].m_Mask & (byte)ValueMask.Value4) == 0)
						return null;

					found = true;
					return m_List[pos].m_Value4;
				}

				default:
					return null;
			}
		}

		/// <summary>
		/// Sets the value associated with a given key.
		/// If a value is already assigned to the given key, the value is overwritten.
		/// </summary>
		/// <param name="key">The associated key.</param>
		/// <param name="value">The value to associate with the key.</param>
		public void SetValue(int key, object value)
		{
			// extract the position in the key
			byte id;
			ushort indexKey = GetIndexKey(key, out id);

			// locate the property by its key id
			int pos;
			// When the key is missing, Locate reports the sorted insertion position, and the new
			// bucket is placed there so the array stays ordered.
			if(!Locate(indexKey, out pos))
			{
				// insert one unique bucket
				AddBucket(pos);
				// set the key
				m_List[pos].m_KeyIndex = indexKey;
			}

			// set the value
			switch(id)
			{
				case 0:
				{
					// The mask bit records that the value is set, so a stored null is still
					// reported by Contains and by found.
					m_List[pos].m_Mask |= (byte)ValueMask.Value1;
					m_List[pos].m_Value1 = value;
					break;
				}
				case 1:
				{
					m_List[pos].m_Mask |= (byte)ValueMask.Value2;
					m_List[pos].m_Value2 = value;
					break;
				}
				case 2:
				{
					m_List[pos].m_Mask |= (byte)ValueMask.Value3;
					m_List[pos].m_Value3 = value;
					break;
				}
				case 3:
				{
					m_List[pos].m_Mask |= (byte)ValueMask.Value4;
					m_List[pos].m_Value4 = value;
					break;
				}
			}
		}

		/// <summary>
		/// Clears the storage by removing all properties from it.
		/// </summary>
		public void Clear()
		{
			m_List = null;
		}
		
		/// <summary>
		/// Removes a property from the collection.
		/// If the property was not found, nothing is done.
		/// </summary>
		/// <param name="key">The associated key.</param>
		public void Remove(int key)
		{
			// Removing only clears the mask bit and leaves the old object reference in the bucket.
			// Equals ignores slots whose bit is clear.
			byte id;
			int pos;

			ushort indextKey = this.GetIndexKey(key, out id);
			if(!Locate(indextKey, out pos))
				return;
			
			switch(id)
			{
				case 0:
					m_List[pos].m_Mask &= (byte)DropValueMask.Value1;
					break;
				case 1:
					m_List[pos].m_Mask &= (byte)DropValueMask.Value2;
					break;
				case 2:
					m_List[pos].m_Mask &= (byte)DropValueMask.Value3;
					break;
				case 3:
					m_List[pos].m_Mask &= (byte)DropValueMask.Value4;
					break;
			}

			// if the bucket becomes empty, remove it
			if(m_List[pos].m_Mask == 0)
				DropBucket(pos);
		}

		#endregion

		#region Properties 

		/// <summary>
		/// Gets a value that indicates whether there are any stored properties. 
		/// </summary>
		public bool IsEmpty
		{
			get
			{
				// This is accurate only because DropBucket sets the list to null instead of
				// keeping an empty array.
				return this.m_List == null;
			}
		}

		#endregion	
	
		#region Equality

		/// <summary>
		/// Determines whether another object is equal to this one.
		/// </summary>
		/// <param name="obj">Another NSequentialPropertyStorage instance.</param>
		/// <returns>True if obj is equal to this one or false otherwise.</returns>
		public override bool Equals(object obj)
		{
			NSequentialPropertyStorage sp = obj as NSequentialPropertyStorage;
			if(sp == null)
				return false;

			// check the lists
			if(this.m_List == null)
				return sp.m_List == null;

			if(sp.m_List == null)
				return false;

			if(this.m_List.Length != sp.m_List.Length)
				return false;

			int count = this.m_List.Length;
			// Buckets are compared position by position. This works because both lists are kept
			// sorted by key index.
			for(int i = 0; i < count; i++)
			{
				NBucket b1 = this.m_List[i];
				NBucket b2 = sp.m_List[i];

				if(!b1.Equals(b2))
					return false;
			}

			return true;
		}
		/// <summary>
		/// Serves as a hash function for a particular type. 
		/// </summary>
		/// <returns>The hash code of the base object.</returns>
		public override int GetHashCode()
		{
			// The hash is based on reference identity, while Equals compares contents, so equal
			// instances may get different hash codes.
			return base.GetHashCode();
		}
		
		#endregion

		#region Implementation

		#region Key Management

		/// <summary>
		/// Extracts the bucket index and value key from a given key
		/// </summary>
		/// <param name="key">A key, whose constituents must be found.</param>
		/// <param name="valueKey">The found value key.</param>
		/// <returns>The found index key.</returns>
		private ushort GetIndexKey(int key, out byte valueKey)
		{
			valueKey = (byte)((uint)key & 0x0003u);
			// Bits above 16 are dropped by the ushort cast. For example, keys 4 and 65540 both map
			// to index key 4.
			return (ushort)(key & 0xFFFFFFFCu);
		}

		/// <summary>
		/// Checks whether the list contains a given key.
		/// If the key is not found, this method calculates an optimal position where the new key must be inserted.
		/// </summary>
		/// <param name="valueKey">A key, that must be found.</param>
		/// <param name="pos">The found position.</param>
		/// <returns>True if the key has been found or false otherwise.</returns>
		private bool Locate(ushort valueKey, out int pos)
		{
			// An empty storage reports position 0, where AddBucket then creates the first bucket.
			if(m_List == null)
			{
				pos = 0;
				return false;
			}

			// binary search
			int down = m_List.Length - 1;
			int up = 0;
			int check;
			ushort testValue;

			do
			{
				check = (down + up) / 2;
				testValue = this.m_List[check].m_KeyIndex;

				// if (found)
				if (testValue == valueKey)
				{
					// return the position
					pos = check;
					return true;
				}

				// if (not found)
				if (testValue > valueKey)
				{
					// go down
					down = check - 1;
				}
				else
				{
					//go up
					up = check + 1;
				}
			}
			while (down >= up);

			// determine the index where to insert the value
			if (valueKey > testValue)
			{
				pos = check + 1;
			}
			else
			{
				pos = check;
			}

			// indicate that the key has not been found
			return false;
		}

		#endregion

		#region Bucket Management

		/// <summary>
		/// Adds a new bucket to the list.
		/// </summary>
		/// <param name="pos">Determines where to insert a new bucket.</param>
		private void AddBucket(int pos)
		{
			// check if the list is created
			if(m_List == null)
			{
				// allocate one bucket
				m_List = new NBucket[1];
				// The list is null only when pos is 0, so a single slot is enough here.
				return;
			}

			// calculate new size
			int length = m_List.Length;

			//create a new list with size + 1
			NBucket[] newList = new NBucket[length + 1];

			// copy the buckets from 0 to index - 1
			if(pos > 0)
				Array.Copy(m_List, 0, newList, 0, pos);

			// copy the buckets from index to the end
			int count = length - pos;
			// Buckets from pos onward are shifted up by one, which leaves slot pos as a default
			// bucket for the caller to fill.
			if(count > 0)
				Array.Copy(m_List, pos, newList, pos + 1, count);

			// switch list
			this.m_List = newList;
		}
		/// <summary>
		/// Removes a bucket from the list.
		/// </summary>
		/// <param name="pos">The insert index of the bucket to remove.</param>
		private void DropBucket(int pos)
		{
			// handle the case for list size = 1
			if(this.m_List.Length == 1)
			{
				this.m_List = null;
				return;
			}	

			// create a new list with length - 1
			NBucket[] newList = new NBucket[m_List.Length - 1];

			// copy the buckets before the destroyed one
			if(pos > 0)
				Array.Copy(this.m_List, 0, newList, 0, pos);

			// copy the buckets after the destroyed one
			int count = m_List.Length - pos - 1;
			if(count > 0)
				Array.Copy(m_List, pos + 1, newList, pos, count);

			// switch list
			this.m_List = newList;
		}

		#endregion

		#endregion
	
		#region NBucket

		[Serializable]
		private struct NBucket : ICloneable
		{
			public NBucket(ushort key, byte mask, object value1, object value2, object value3, object value4)
			{
				this.m_KeyIndex = key;
				this.m_Mask = mask;
				this.m_Value1 = value1;
				this.m_Value2 = value2;
				this.m_Value3 = value3;
				this.m_Value4 = value4;
			}

			public object Clone()
			{
				return new NBucket(
					this.m_KeyIndex,
					this.m_Mask,
					this.m_Value1 != null ? NReflector.DeepClone(this.m_Value1) : null,
					this.m_Value2 != null ? NReflector.DeepClone(this.m_Value2) : null,
					this.m_Value3 != null ? NReflector.DeepClone(this.m_Value3) : null,
					this.m_Value4 != null ? NReflector.DeepClone(this.m_Value4) : null);
			}

			public override bool Equals(object obj)
			{
				// The direct cast throws when obj is not an NBucket. The only caller passes a
				// bucket.
				NBucket bucket = (NBucket)obj;

				if(bucket.m_Mask != this.m_Mask || bucket.m_KeyIndex != this.m_KeyIndex)
					return false;

				if((this.m_Mask & (byte)ValueMask.Value1) != 0)
				{
					if(!NSystem.SafeEquals(this.m_Value1, bucket.m_Value1))
						return false;
				}

				if((this.m_Mask & (byte)ValueMask.Value2) != 0)
				{
					if(!NSystem.SafeEquals(this.m_Value2, bucket.m_Value2))
						return false;
				}

				if((this.m_Mask & (byte)ValueMask.Value3) != 0)
				{
					if(!NSystem.SafeEquals(this.m_Value3, bucket.m_Value3))
						return false;
				}

				if((this.m_Mask & (byte)ValueMask.Value4) != 0)
				{
					if(!NSystem.SafeEquals(this.m_Value4, bucket.m_Value4))
						return false;
				}

				return true;
			}
			public override int GetHashCode()
			{
				return base.GetHashCode ();
			}

			public ushort m_KeyIndex;
			public byte m_Mask;
			public object m_Value1;
			public object m_Value2;
			public object m_Value3;
			public object m_Value4;
		}
	
		#endregion
	
		#region Nested Types

		private enum ValueMask : int
		{
			Value1 = 0x01,
			Value2 = 0x02,
			Value3 = 0x04,
			Value4 = 0x08
		}

		private enum DropValueMask : int
		{
			/// <summary>
			/// Each mask here is the complement of the matching ValueMask within the low 4 bits.
			/// For example, 0x0E clears bit 0x01.
			/// </summary>
			Value1 = 0x0E,
			Value2 = 0x0D,
			Value3 = 0x0B,
			Value4 = 0x07
		}

		#endregion
	}

	#endregion
}
