/*
 * Type selector editor offering numeric and date/time value formatters, each paired with its own
 * editor control. After registering the two choices it relabels the selector and calls
 * InitControls.
 */
using System.ComponentModel;

using Nevron.Dom;

namespace Nevron.Editors
{
	// Class NValueFormatterEditorUC
	public class NValueFormatterEditorUC : NTypeSelectorStyleEditorUC
	{
		#region Constructor
		public NValueFormatterEditorUC()
		{
			InitializeComponent();
			
			// Each entry pairs a display name with a formatter instance and the control that edits
			// that formatter type.
			TypeSelectorInfos.Add (new NTypeSelectorInfo ("Numeric", new NNumericValueFormatter(), new NNumericValueFormatterEditorUC()));
			TypeSelectorInfos.Add (new NTypeSelectorInfo ("Date/Time", new NDateTimeValueFormatter(), new NDateTimeValueFormatterEditorUC()));

			// Replaces the selector label that the base class provides.
			this.StyleLabel.Text = "Value Formatter:"; 

			InitControls ();
		}
		#endregion

		#region Windows Form Designer generated code
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}
		
		private void InitializeComponent()
		{
			this.StyleLabel.Name = "StyleLabel";
			this.Name = "NValueFormatterEditorUC";
			this.Size = new System.Drawing.Size(328, 160);

		}
		#endregion

		#region Fields
		private System.ComponentModel.Container components = null;
		#endregion
	};

}
