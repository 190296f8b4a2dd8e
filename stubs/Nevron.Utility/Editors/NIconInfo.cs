// Stand-in for the outside Nevron.Utility icon helpers the editors (004) use: an icon named by an
// embedded resource of an assembly, the attribute that gives a type its icon, and a list of icons
// that makes an ImageList. A resource is found by its full name or by a name ending in "." + the name.
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace Nevron.Utility
{
	public partial class NIconInfo
	{
		public NIconInfo(string resourceName, Assembly assembly)
		{
			ResourceName = resourceName;
			Assembly = assembly;
		}

		public readonly string ResourceName;
		public readonly Assembly Assembly;

		/// <summary>The icon, or null when the assembly holds no such resource.</summary>
		public Icon CreateIcon()
		{
			string found = null;
			foreach (string name in Assembly.GetManifestResourceNames())
			{
				if (name == ResourceName || name.EndsWith("." + ResourceName, StringComparison.Ordinal))
				{
					found = name;
					break;
				}
			}
			if (found == null)
				return null;
			using (Stream stream = Assembly.GetManifestResourceStream(found))
				return new Icon(stream);
		}

		public override bool Equals(object obj)
		{
			NIconInfo other = obj as NIconInfo;
			return other != null && other.ResourceName == ResourceName && other.Assembly == Assembly;
		}

		public override int GetHashCode()
		{
			return ResourceName.GetHashCode() ^ Assembly.GetHashCode();
		}
	}

	[AttributeUsage(AttributeTargets.Class, Inherited = true)]
	public partial class NIconAttribute : Attribute
	{
		public NIconAttribute(string resourceName)
		{
			ResourceName = resourceName;
		}

		public readonly string ResourceName;

		/// <summary>The icon of the nearest class in type's hierarchy that carries the attribute, from that class's assembly.</summary>
		public static bool GetIconInfoFromType(Type type, out NIconInfo iconInfo)
		{
			for (Type t = type; t != null; t = t.BaseType)
			{
				object[] attributes = t.GetCustomAttributes(typeof(NIconAttribute), false);
				if (attributes.Length > 0)
				{
					iconInfo = new NIconInfo(((NIconAttribute)attributes[0]).ResourceName, t.Assembly);
					return true;
				}
			}
			iconInfo = null;
			return false;
		}
	}

	public partial class NIconInfoList : CollectionBase
	{
		public void Add(NIconInfo iconInfo)
		{
			List.Add(iconInfo);
		}

		/// <summary>An image list with the icons in order; a missing icon leaves a blank image in its place.</summary>
		public ImageList CreateImageList()
		{
			ImageList imageList = new ImageList();
			foreach (NIconInfo info in List)
			{
				Icon icon = info.CreateIcon();
				if (icon != null)
					imageList.Images.Add(icon);
				else
					imageList.Images.Add(new Bitmap(imageList.ImageSize.Width, imageList.ImageSize.Height));
			}
			return imageList;
		}
	}
}
