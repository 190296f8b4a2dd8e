using System;
using System.IO;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace Nevron.UI
{
	/// <summary>
	/// This class provides resource manupulation helper methods.
	/// </summary>
	public class NResourceHelper
	{
		#region Constructor
		/// <summary>
		/// Static CTor.
		/// </summary>
		static NResourceHelper()
		{
		}
		#endregion

		#region Static Methods

		#region ImageListFromBitmap
		/// <summary>
		/// Creates an image list from a bitmap resource.
		/// </summary>
		/// <param name="type">
		/// The type that references the calling assembly.
		/// </param>
		/// <param name="imageSize">
		/// Size of the image.
		/// </param>
		/// <param name="transparency">
		/// The transparency color.
		/// </param>
		/// <param name="resource">
		/// The name of the resource that contains the bitmap.
		/// </param>
		/// <param name="path">
		/// The name of the path that contains the bitmap resource.
		/// </param>
		/// <returns>
		/// Instance of ImageList which contains the bitmap.
		/// </returns>
		public static ImageList ImageListFromBitmap(Type type, 
										   Size imageSize,
										   Color transparency,
										   string resource,
										   string path)
		{
			Stream stm = null;
			Assembly assembly = type.Assembly;
			stm = assembly.GetManifestResourceStream(resource);

			if(stm == null)
				stm = assembly.GetManifestResourceStream(path+"."+resource);

			if(stm == null)
				return null;
			
			Bitmap bmp = new Bitmap(stm);
			bmp.MakeTransparent(transparency);

			ImageList il = new ImageList();

#if !PocketPC
			il.ColorDepth = ColorDepth.Depth32Bit;
#endif
			il.ImageSize = imageSize;
			il.Images.AddStrip(bmp);

			stm.Close();

			return il;
		}
		#endregion

		#region BitmapFromResource
		/// <summary>
		/// Creates a bitmap from a bitmap resource.
		/// </summary>
		/// <param name="type">
		/// The type that references the calling assembly.
		/// </param>
		/// <param name="resource">
		/// The name of the resource that contains the bitmap.
		/// </param>
		/// <param name="path">
		/// The name of the path that contains the bitmap resource.
		/// </param>
		/// <returns>
		/// A new instance of Bitmap that contains the bitmap.
		/// </returns>
		public static Bitmap BitmapFromResource(Type type, string resource, string path)
		{
			Stream stm = null;
			Assembly assembly = type.Assembly;

			try
			{
				stm = assembly.GetManifestResourceStream(resource);

				if(stm == null)
					stm = assembly.GetManifestResourceStream(path+"."+resource);

				if(stm == null)
					return null;
				
				Bitmap tmpBmp = new Bitmap(stm);
				Bitmap bmp = new Bitmap(tmpBmp);
				tmpBmp.Dispose();

				stm.Close();

				return bmp;
			}
			catch
			{
				if(stm != null)
					stm.Close();

				return null;
			}

		}
		#endregion

		#region IconFromResource
		/// <summary>
		/// Creates a icon from an icon resource.
		/// </summary>
		/// <param name="type">
		/// The type that references the calling assembly.
		/// </param>
		/// <param name="resource">
		/// The name of the resource that contains the icon.
		/// </param>
		/// <param name="path">
		/// The name of the path that contains the icon resource.
		/// </param>
		/// <returns>
		/// A new instance of Icon that contains the icon.
		/// </returns>
		public static Icon IconFromResource(Type type, string resource, string path)
		{
			Stream stm = null;
			Assembly assembly = type.Assembly;
			stm = assembly.GetManifestResourceStream(resource);

			if(stm == null)
				stm = assembly.GetManifestResourceStream(path+"."+resource);

			if(stm == null)
				return null;

			Icon tmpIcon = new Icon(stm);
			Icon icon = new Icon(tmpIcon, tmpIcon.Size);
			tmpIcon.Dispose();

			stm.Close();

			return icon;
		}
		#endregion

		#region ReadTextResource
		/// <summary>
		/// Reads a text resource.
		/// </summary>
		/// <returns>
		/// Instance of string which contains the resource text.
		/// </returns>
		public static string ReadTextResource(Assembly assembly, string resourceName, string path)
		{
			Stream    stm		 = null;
			StreamReader reader = null;

			try
			{

				stm = assembly.GetManifestResourceStream(resourceName);

				if(stm == null)
					stm = assembly.GetManifestResourceStream(path + '.'+resourceName);

				if(stm == null)
					return null;

				reader = new StreamReader(stm);
				return reader.ReadToEnd(); 
			}
			finally
			{
				if(stm != null)
					stm.Close();

				if(reader != null)
					reader.Close();
			}
		}
		#endregion

		#endregion
	}
}
