using System;

using System.Xml.XPath;

using Nevron.Dom;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Command data that holds no nested commands' data.
	/// </summary>
	[Serializable]
	internal class NSimpleCommandData : NCommandData
	{
		#region Constructors And Initializers

		/// <summary>
		/// Creates a new NSimpleCommandData instance.
		/// </summary>
		internal NSimpleCommandData()
		{
		}

		#endregion

		#region Overridens

		/// <summary>
		/// Saves no nested commands' data.
		/// </summary>
		protected override void SaveNestedCommandsData()
		{
		}

		/// <summary>
		/// Loads no nested commands' data.
		/// </summary>
		protected override void LoadNestedCommandsData()
		{
		}

		#endregion
	}
}
