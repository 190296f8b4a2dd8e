using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The image lists of a command bars manager; a saved layout refers to them by index.
	/// </summary>
	public class NImageListCollection : NCollectionBase
	{
		public int Add(ImageList imageList)
		{
			return List.Add(imageList);
		}

		public int IndexOf(ImageList imageList)
		{
			return List.IndexOf(imageList);
		}

		public ImageList this[int index]
		{
			get { return List[index] as ImageList; }
		}
	}
}
