using System;
using System.Globalization;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Editors
{
	#region NNumericValueFormatterEditorUC
	/// <summary>
	/// NNumericValueFormatterEditorUC is an UserControl derived form the NGenericValueFormatterEditorUC
	/// that is used to edit NNumericValueFormatter instances.
	/// </summary>
	public class NNumericValueFormatterEditorUC : NGenericValueFormatterEditorUC
	{
		#region Constructors and Destructor
		/// <summary>
		/// Constructor.
		/// </summary>
		public NNumericValueFormatterEditorUC()
		{
			// This call is required by the Windows.Forms Form Designer.
			InitializeComponent();
		}
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Owned components are released only on an explicit Dispose, not from a finalizer. The
			// base class is disposed in both cases.
			if( disposing )
			{
				if (this.components != null) 
				{
					this.components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		#endregion
	
		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
		#endregion

		#region Properties
		/// <summary>
		/// Gets or sets the style that this editor represents.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
			get
			{
				// Each read builds a new formatter, so two reads never return the same instance.
				NNumericValueFormatter style = new NNumericValueFormatter();
				
				// The culture is cloned so that changing the returned formatter's culture does not
				// touch the culture held by the editor.
				style.CultureInfo = (CultureInfo)this.GetCulture().Clone();
				style.FormatSpecifier = this.GetFormatSpecifier();

				return style;
			}
			set
			{
				if (value == null)
				{
					throw new ArgumentNullException();
				}

				NValueFormatter valueFormatter = value as NValueFormatter;

				this.SetCulture(valueFormatter.CultureInfo);
				this.SetFormatSpecifier(valueFormatter.FormatSpecifier);
			}
		}
		#endregion

		#region Fields
		private System.ComponentModel.IContainer components;
		#endregion
	}
	#endregion
}
