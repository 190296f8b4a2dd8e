using System;
using System.Collections;
using System.IO;
using System.IO.IsolatedStorage;

namespace Nevron.Editors
{
	/// <summary>
	/// A named list of gallery items that the user keeps between sessions (the image files of the
	/// image fill editor, the custom advanced gradients). A new gallery reads the items last stored
	/// under its name; RegisterAsRoot stores the current items under that name. The items are kept
	/// one per line, as their description strings, in the user's isolated storage.
	/// </summary>
	internal abstract class NGallery : ArrayList
	{
		protected NGallery(string sName)
		{
			m_sName = sName;

			using(IsolatedStorageFile storage = IsolatedStorageFile.GetUserStoreForAssembly())
			{
				if(!storage.FileExists(FileName))
					return;

				using(StreamReader reader = new StreamReader(new IsolatedStorageFileStream(FileName, FileMode.Open, FileAccess.Read, storage)))
				{
					string sLine;
					while((sLine = reader.ReadLine()) != null)
					{
						NGalleryItem item = CreateNewGalleryItem();
						if(item.FromDescriptionString(sLine))
							Add(item);
					}
				}
			}
		}

		/// <summary>Stores the items as the gallery of this name, replacing what was stored before.</summary>
		public void RegisterAsRoot()
		{
			using(IsolatedStorageFile storage = IsolatedStorageFile.GetUserStoreForAssembly())
			using(StreamWriter writer = new StreamWriter(new IsolatedStorageFileStream(FileName, FileMode.Create, FileAccess.Write, storage)))
			{
				foreach(NGalleryItem item in this)
					writer.WriteLine(item.ToDescriptionString());
			}
		}

		/// <summary>An empty item of the kind this gallery holds, filled from a stored description.</summary>
		protected abstract NGalleryItem CreateNewGalleryItem();

		private string FileName
		{
			get { return m_sName + ".gallery"; }
		}

		private string m_sName;
	}

	/// <summary>An item of a gallery: an alias the user gives it, written as (the end of) its description string.</summary>
	internal class NGalleryItem
	{
		public NGalleryItem()
		{
			m_sAlias = "";
		}

		public NGalleryItem(string sAlias)
		{
			m_sAlias = sAlias;
		}

		public string Alias
		{
			get { return m_sAlias; }
			set { m_sAlias = value; }
		}

		internal virtual string ToDescriptionString()
		{
			return m_sAlias;
		}

		internal virtual bool FromDescriptionString(string description)
		{
			m_sAlias = description;
			return true;
		}

		protected string m_sAlias;
	}

	/// <summary>An image file of the image gallery and its alias.</summary>
	internal class NImageGalleryItem : NGalleryItem
	{
		public NImageGalleryItem()
		{
			m_sFileName = "";
		}

		public NImageGalleryItem(string sFileName, string sAlias) : base(sAlias)
		{
			m_sFileName = sFileName;
		}

		public string FileName
		{
			get { return m_sFileName; }
		}

		/// <summary>The file name, '|' (which no Windows file name holds), then the alias.</summary>
		internal override string ToDescriptionString()
		{
			return m_sFileName + "|" + base.ToDescriptionString();
		}

		internal override bool FromDescriptionString(string description)
		{
			int nSeparator = description.IndexOf('|');
			if(nSeparator < 0)
				return false;

			m_sFileName = description.Substring(0, nSeparator);
			return base.FromDescriptionString(description.Substring(nSeparator + 1));
		}

		private string m_sFileName;
	}
}
