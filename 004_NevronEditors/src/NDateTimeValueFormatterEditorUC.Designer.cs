using System;
using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;
using Nevron.Dom;
using System.ComponentModel;
using System.Windows.Forms;
using System.Globalization; 
using Nevron.UI;

namespace Nevron.Editors
{
	#region NDateTimeValueFormatterEditorUC
	/// <summary>
	/// Editor object for NDateTimeValueFormatter class.
	/// </summary>
	public class NDateTimeValueFormatterEditorUC : NGenericValueFormatterEditorUC
	{
		#region Constructors

		/// <summary>
		/// Constructor.
		/// </summary>
		public NDateTimeValueFormatterEditorUC()
		{
			InitializeComponent();
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets/Sets the Style that is being edited.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override INAttribute Style
		{
			get
			{
				NDateTimeValueFormatter formatter = new NDateTimeValueFormatter();
				formatter.CultureInfo = (CultureInfo)this.GetCulture().Clone();
				formatter.FormatSpecifier = this.GetFormatSpecifier();

				return formatter;
			}
			set
			{
				if (value == null)
				{
					throw new ArgumentNullException();
				}

				NValueFormatter formatter = value as NValueFormatter;
				
				this.SetCulture(formatter.CultureInfo);
				this.SetFormatSpecifier(formatter.FormatSpecifier);
			}
		}

		#endregion

		#region Cleaning up

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}

			base.Dispose( disposing );
		}

		#endregion

		#region  Code that is not supported when using the visual editor.

		// It will be modified by the visual editor.
		private System.ComponentModel.IContainer components = null;

		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}

		#endregion
	}
	#endregion
}
