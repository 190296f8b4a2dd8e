using System.Drawing.Design;

using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.UI;

namespace Nevron.Editors
{
	/// <summary>
	/// NFontStyleTypeEditorNoAutomatic does not allow automatic font style during editing
	/// </summary>
	public class NFontStyleTypeEditorNoAutomatic : NFontStyleTypeEditor
	{
		#region Constructor
		public NFontStyleTypeEditorNoAutomatic() : base()
		{
		}
		#endregion
		
		#region Overrides
		public override bool AllowAutomatic
		{
			get
			{
				return false;
			}
		}
		#endregion
	}
}
