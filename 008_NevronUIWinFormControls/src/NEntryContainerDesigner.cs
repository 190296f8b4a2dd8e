using System.ComponentModel;
using System.Windows.Forms.Design;

using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	// Summary:
	//		Designer class for NEntryContainer.
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NEntryContainerDesigner : ControlDesigner
	{
		#region Class Methods
		public override void Initialize (IComponent component)
		{
			// Call base
			base.Initialize (component);

			// If the user is not in dependent licensed mode or the user is not in evaluation mode, return w/o any further logic
			NProduct product = NLicenseManager.Instance.UserInterface;
			// The check only applies when both the dependent-licensed and the evaluation flags are
			// set; otherwise the designer loads normally.
			if (!product.DependentLicensedMode || !product.EvaluationMode)
				return;

			// If the component is inside UI
			if (NUIManager.IsInsideUI (component))
				return;

			// Else, throw an exception
			this.ThrowEvaluationException ();
		}
		/// <summary>
		/// The error is shown and the designer disposed instead of letting an exception escape
		/// Initialize.
		/// </summary>
		internal void ThrowEvaluationException ()
		{
			// Create the exception and display it
			DisplayError (new System.Exception ("Unauthorized access to design-time support. You should have a valid license for Nevron User Interface!"));

			// Dispose the designer
			base.Dispose ();
		}
		#endregion
	}
}
