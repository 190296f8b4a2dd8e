using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using System.ComponentModel;

namespace Nevron.UI
{
	/// <summary>
	/// System class that contains static methods with the common need.
	/// </summary>
	public sealed class NUISystem
	{
		#region Static Methods

		#region CopyCloneableFields		
		/// <summary>
		/// Copies fields that are marked as cloneable from one object to another (note: both objects must be of the same type).
		/// </summary>
		/// <param name="from"></param>
		/// <param name="to"></param>
		public static void CopyCloneableFields(object from, object to)
		{
			BindingFlags bindingFlags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;

			// Fields are read from the type of the source object, so the target must have the same
			// fields.
			FieldInfo[] fields = from.GetType().GetFields(bindingFlags);

			foreach(FieldInfo fieldInfo in fields)
			{
				object[] attr = fieldInfo.GetCustomAttributes(typeof(NCloneableField), true);

				if(attr.Length > 0)
					fieldInfo.SetValue(to, fieldInfo.GetValue(from));
			}
		}

		#endregion

		#region CopyFields		
		/// <summary>
		/// Copies fields that are not marked as non-cloneable from one object to another (note: both objects must be of the same type).
		/// </summary>
		public static bool CopyFields(object from, object to)
		{
			BindingFlags bindingFlags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;

			// Delegate fields and fields marked NonSerialized are never copied, so event
			// subscribers are not shared between the two objects.
			FieldInfo[] fields = to.GetType().GetFields(bindingFlags);

			try
			{
				int count = fields.Length;
				for(int i=0; i<count; i++)
				{
					FieldInfo fieldInfo = fields[i];

					if(	IsTypeDelegate(fieldInfo.FieldType) == false && 
						((fieldInfo.Attributes & FieldAttributes.NotSerialized) != FieldAttributes.NotSerialized))
					{
						object[] attr = fieldInfo.GetCustomAttributes(typeof(NNonCloneableField), true);

						if(attr.Length <= 0)
							fieldInfo.SetValue(to, fieldInfo.GetValue(from));
					}
				}

				return true;
			}
			catch(Exception exception)
			{
				// Any failure shows a message box and returns false; fields copied before the
				// failure stay copied.
				MessageBox.Show("Could not copy fields due to:\n" + exception.Message);
				
				return false;
			}
		}
		#endregion

		#region ShouldSerializeObject
		/// <summary>
		/// Returns true as soon as one visible property differs from its DefaultValue, or asks to
		/// be serialized when it has none. A null value never counts as differing from its default.
		/// </summary>
		public static bool ShouldSerializeObject(object graph)
		{
			PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(graph);
			
			int count = coll.Count;
			for(int i=0; i<count; i++)
			{
				PropertyDescriptor descriptor = coll[i];
				
				if(descriptor.SerializationVisibility != DesignerSerializationVisibility.Hidden)
				{
					DefaultValueAttribute defAttribute = descriptor.Attributes[typeof(DefaultValueAttribute)] as DefaultValueAttribute;
					
					if(defAttribute != null)
					{
						object val = descriptor.GetValue(graph);

						if(val != null && val.Equals(defAttribute.Value) == false)
							return true;
					}
					else if(descriptor.ShouldSerializeValue(graph))
					{					
						return true;
					}
				}
			}
			
			return false;
		}

		#endregion

		#region IsTypeDelegate
		public static bool IsTypeDelegate(System.Type t)
		{
			if(t.IsInterface || t.IsValueType) 
				return false;

			bool isDelegate = false;

			// The walk stops at object, so Delegate itself is not reported as a delegate type,
			// only its subclasses.
			for(System.Type tb = t.BaseType; tb != null && tb != typeof(object); tb = tb.BaseType)
			{
				if(tb == typeof(System.Delegate))
				{
					isDelegate = true;
					break;
				}
			}

			return isDelegate;
		}
		#endregion

		#endregion

		#region Static Properties
		/// <summary>
		/// Use this property to detect if the UI system is running under some version of 
		/// Windows 2000, XP or 2003.
		/// </summary>
		public static bool IsWin2KOrLater
		{
			get
			{
				OperatingSystem os = Environment.OSVersion; 
				
				if(os.Platform == PlatformID.Win32NT)
				{ 
					Version version = os.Version;
					
					// NT 5.0 or later is counted as Windows 2000 or later.
					if(version.Major >= 5) 		
						return true;
				}
				
				return false;
			}
		}

		/// <summary>
		/// Use this property to detect if the UI system is running under some version of 
		/// Windows XP or 2003.
		/// </summary>
		public static bool IsWinXpOrLater
		{
			get
			{
				OperatingSystem os = Environment.OSVersion; 

				if(os.Platform == PlatformID.Win32NT) 
				{ 
					Version version = os.Version; 
				
					// NT 5.1 or later is counted as XP or later.
					if(version.Major > 5 || (version.Major == 5 && version.Minor >= 1)) 
						return true;
				}

				return false;
			}
		}
		#endregion

		#region Helper Methods

		#region Text and Location Helpers
		/// <summary>
		/// Keeps only the space characters of the text; tabs and other characters are dropped.
		/// </summary>
		public static string ExtractWhiteSpaces(string text)
		{
			char[] chars = text.ToCharArray();
			int len = chars.Length;
			char ch;

			System.Text.StringBuilder builder = new System.Text.StringBuilder(text.Length);
			for(int i=0; i<len; i++)
			{
				ch = chars[i];

				if(ch == ' ')
					builder.Append(ch);
			}

			return builder.ToString();
		}

		public static Point GetCenterScreenLocation(Size size)
		{
			Rectangle r = NThemeManager.Instance.VirtualScreen;

			// Centred inside the screen rectangle's size only; its left and top are not added.
			int x = (r.Width - size.Width) / 2;
			int y = (r.Height - size.Height) / 2;

			return new Point(x, y);
		}

		public static Point GetCenterLocation(Rectangle bounds, Size size)
		{
			int x = bounds.Left + (bounds.Width - size.Width) / 2;
			int y = bounds.Top + (bounds.Height - size.Height) / 2;

			return new Point(x, y);
		}
		#endregion

		#endregion
	}
}
