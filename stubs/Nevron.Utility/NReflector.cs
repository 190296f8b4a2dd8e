// Stand-in for the outside Nevron.Utility reflection helpers: deep clone, copy and swap of fields and
// properties by name, and the refresh of the fields marked [NReferenceField] from a reference provider.
// Reference fields are never part of an object's state: a clone or a copy leaves them alone (a clone
// starts detached), and UpdateReferences refills them and passes the call on to the holders obj holds.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;

namespace Nevron.Utility
{
	public partial class NReflector
	{
		const BindingFlags DeclaredInstance = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly;

		#region Deep clone

		// A deep copy of the whole object graph below obj; an object met twice is copied once.
		public static object DeepClone(object obj)
		{
			return DeepClone(obj, new Dictionary<object, object>(IdentityComparer.Instance));
		}

		// Overwrites the fields of "to" with deep copies of the same fields of "from". A field is copied when
		// its attributes share a flag with include and none with exclude. References to "from" inside the
		// copied state become references to "to"; references to root are kept as they are.
		public static void DeepCopyFields(object from, object to, object root, FieldAttributes include, FieldAttributes exclude)
		{
			Dictionary<object, object> map = new Dictionary<object, object>(IdentityComparer.Instance);
			map[from] = to;
			if (root != null)
				map[root] = root;

			foreach (FieldInfo field in GetInstanceFields(to.GetType()))
			{
				if ((field.Attributes & include) == 0 || (field.Attributes & exclude) != 0 || IsReferenceField(field))
					continue;
				field.SetValue(to, DeepClone(field.GetValue(from), map));
			}
		}

		static object DeepClone(object obj, Dictionary<object, object> map)
		{
			if (obj == null)
				return null;

			Type type = obj.GetType();
			if (IsShared(type))
				return obj;

			object copy;
			if (map.TryGetValue(obj, out copy))
				return copy;

			if (type.IsArray)
				return CloneArray((Array)obj, map);

			if (IsFrameworkType(type))
				return CloneFrameworkObject(obj, type, map);

			copy = FormatterServices.GetUninitializedObject(type);
			map[obj] = copy;
			foreach (FieldInfo field in GetInstanceFields(type))
			{
				if (!IsReferenceField(field))
					field.SetValue(copy, DeepClone(field.GetValue(obj), map));
			}
			return copy;
		}

		static Array CloneArray(Array source, Dictionary<object, object> map)
		{
			Array target = (Array)source.Clone();
			map[source] = target;
			if (IsShared(source.GetType().GetElementType()))
				return target;

			int[] index = new int[source.Rank];
			for (int i = 0; i < source.Length; i++)
			{
				// the i-th element in row-major order
				int rest = i;
				for (int d = source.Rank - 1; d >= 0; d--)
				{
					int length = source.GetLength(d);
					index[d] = source.GetLowerBound(d) + rest % length;
					rest /= length;
				}
				target.SetValue(DeepClone(source.GetValue(index), map), index);
			}
			return target;
		}

		// Framework collections get new contents copied one by one (a table is rebuilt, as the hash codes of
		// copied keys may differ); other cloneable framework objects clone themselves (fonts, images and
		// cultures hold handles or caches that a field copy would share); serializable ones are copied field
		// by field; anything else (controls, streams) is shared.
		static object CloneFrameworkObject(object obj, Type type, Dictionary<object, object> map)
		{
			IDictionary table = obj as IDictionary;
			if (table != null)
			{
				IDictionary newTable = obj is ICloneable ? (IDictionary)((ICloneable)obj).Clone() : (IDictionary)Activator.CreateInstance(type);
				map[obj] = newTable;
				newTable.Clear();
				foreach (DictionaryEntry entry in table)
					newTable[DeepClone(entry.Key, map)] = DeepClone(entry.Value, map);
				return newTable;
			}

			IList list = obj as IList;
			if (list != null)
			{
				IList newList = obj is ICloneable ? (IList)((ICloneable)obj).Clone() : (IList)Activator.CreateInstance(type);
				map[obj] = newList;
				if (newList.Count == list.Count)
				{
					for (int i = 0; i < list.Count; i++)
						newList[i] = DeepClone(list[i], map);
				}
				else
				{
					foreach (object item in list)
						newList.Add(DeepClone(item, map));
				}
				return newList;
			}

			ICloneable cloneable = obj as ICloneable;
			if (cloneable != null)
			{
				object clone = cloneable.Clone();
				map[obj] = clone;
				return clone;
			}

			if (!type.IsSerializable)
				return obj;

			object copy = FormatterServices.GetUninitializedObject(type);
			map[obj] = copy;
			foreach (FieldInfo field in GetInstanceFields(type))
				field.SetValue(copy, DeepClone(field.GetValue(obj), map));
			return copy;
		}

		// Values that a copy may share: immutable ones, framework structs, and type and code objects.
		static bool IsShared(Type type)
		{
			if (type.IsPrimitive || type.IsEnum || type == typeof(string) || type.IsPointer)
				return true;
			if (type.IsValueType && IsFrameworkType(type))
				return true;
			return typeof(MemberInfo).IsAssignableFrom(type) || typeof(Delegate).IsAssignableFrom(type)
				|| typeof(Assembly).IsAssignableFrom(type) || typeof(Module).IsAssignableFrom(type);
		}

		static bool IsFrameworkType(Type type)
		{
			string ns = type.Namespace;
			return type.Assembly == typeof(object).Assembly
				|| (ns != null && (ns == "System" || ns.StartsWith("System.") || ns == "Microsoft" || ns.StartsWith("Microsoft.")));
		}

		#endregion

		#region Fields and properties by name

		public static object GetFieldValueCopy(object obj, string fieldName)
		{
			return DeepClone(FindField(obj.GetType(), fieldName).GetValue(obj));
		}

		// Sets the field and returns the value it held before.
		public static object ReplaceFieldValue(object obj, string fieldName, object value)
		{
			FieldInfo field = FindField(obj.GetType(), fieldName);
			object old = field.GetValue(obj);
			field.SetValue(obj, value);
			return old;
		}

		public static object GetPropertyValueCopy(object obj, string propertyName)
		{
			return DeepClone(FindProperty(obj.GetType(), propertyName).GetValue(obj, null));
		}

		// Sets the property and returns the value it held before.
		public static object ReplacePropertyValue(object obj, string propertyName, object value)
		{
			PropertyInfo property = FindProperty(obj.GetType(), propertyName);
			object old = property.GetValue(obj, null);
			property.SetValue(obj, value, null);
			return old;
		}

		static FieldInfo FindField(Type type, string name)
		{
			for (Type t = type; t != null; t = t.BaseType)
			{
				FieldInfo field = t.GetField(name, DeclaredInstance);
				if (field != null)
					return field;
			}
			throw new MissingFieldException(type.FullName, name);
		}

		// The most derived declaration wins, so a property hidden with "new" is found once.
		static PropertyInfo FindProperty(Type type, string name)
		{
			for (Type t = type; t != null; t = t.BaseType)
			{
				foreach (PropertyInfo property in t.GetProperties(DeclaredInstance))
				{
					if (property.Name == name && property.GetIndexParameters().Length == 0)
						return property;
				}
			}
			throw new MissingMemberException(type.FullName, name);
		}

		#endregion

		#region References

		// Refills every [NReferenceField] field of obj: with the provider itself where the field can hold
		// it, else with what the provider gives for the field's type; with null when there is no provider.
		// Then passes the call on to the reference holders that obj holds, as CreateNonSerializedObjects
		// does: obj is their provider where it is one, else they take obj's provider.
		public static void UpdateReferences(object obj, INReferenceProvider provider)
		{
			foreach (FieldInfo field in GetInstanceFields(obj.GetType()))
			{
				if (!IsReferenceField(field))
					continue;
				object value = null;
				if (provider != null)
					value = field.FieldType.IsInstanceOfType(provider) ? provider : provider.ProvideReference(field.FieldType);
				field.SetValue(obj, field.FieldType.IsInstanceOfType(value) ? value : null);
			}

			INReferenceProvider heldProvider = obj as INReferenceProvider ?? provider;
			if (s_Updating == null)
				s_Updating = new Dictionary<object, object>(IdentityComparer.Instance);
			PassOn(obj, s_Updating, delegate(INReferenceHolder holder) { holder.UpdateReferences(heldProvider); });
		}

		// Passes the call on to the reference holders that obj holds in its fields, directly or in a
		// collection, so that each rebuilds its own non-serialized objects.
		public static void CreateNonSerializedObjects(object obj)
		{
			if (s_InProgress == null)
				s_InProgress = new Dictionary<object, object>(IdentityComparer.Instance);
			PassOn(obj, s_InProgress, delegate(INReferenceHolder holder) { holder.CreateNonSerializedObjects(); });
		}

		// Calls call on each reference holder in a field of obj (not a reference field), directly or in a
		// collection; a holder whose walk is in progress is passed over.
		static void PassOn(object obj, Dictionary<object, object> inProgress, Action<INReferenceHolder> call)
		{
			if (inProgress.ContainsKey(obj))
				return;
			inProgress[obj] = obj;
			try
			{
				foreach (FieldInfo field in GetInstanceFields(obj.GetType()))
				{
					if (IsReferenceField(field))
						continue;
					object value = field.GetValue(obj);
					if (value is INReferenceHolder)
					{
						if (!inProgress.ContainsKey(value))
							call((INReferenceHolder)value);
					}
					else if (value is ICollection)
					{
						foreach (object item in (ICollection)value)
						{
							INReferenceHolder holder = item as INReferenceHolder;
							if (holder != null && !inProgress.ContainsKey(holder))
								call(holder);
						}
					}
				}
			}
			finally
			{
				inProgress.Remove(obj);
			}
		}

		[ThreadStatic]
		static Dictionary<object, object> s_InProgress;
		[ThreadStatic]
		static Dictionary<object, object> s_Updating;

		#endregion

		static bool IsReferenceField(FieldInfo field)
		{
			return field.IsDefined(typeof(NReferenceFieldAttribute), false);
		}

		static IEnumerable<FieldInfo> GetInstanceFields(Type type)
		{
			for (Type t = type; t != null && t != typeof(object); t = t.BaseType)
			{
				foreach (FieldInfo field in t.GetFields(DeclaredInstance))
					yield return field;
			}
		}

		sealed class IdentityComparer : IEqualityComparer<object>
		{
			public static readonly IdentityComparer Instance = new IdentityComparer();

			public new bool Equals(object a, object b)
			{
				return ReferenceEquals(a, b);
			}

			public int GetHashCode(object obj)
			{
				return RuntimeHelpers.GetHashCode(obj);
			}
		}
	}
}
