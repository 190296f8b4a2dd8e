/*
 * Interactivity style type editor whose AllowAutomatic is false; the inherited EditValue passes
 * that value to the dialog, while painting and the static Edit helpers are inherited unchanged.
 */
using System.Windows.Forms;
using System.Drawing.Design;

using Nevron.GraphicsCore;
using Nevron.Dom;

namespace Nevron.Editors
{
	/// <summary>
	/// NInteractivityStyleTypeEditorNoAutomatic does not allow automatic style durng edit.
	/// </summary>
	public class NInteractivityStyleTypeEditorNoAutomatic : NInteractivityStyleTypeEditor
	{
		#region Constructor
		public NInteractivityStyleTypeEditorNoAutomatic() : base()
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
