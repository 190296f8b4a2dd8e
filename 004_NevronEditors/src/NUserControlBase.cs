using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// Summary description for NUserControlBase.
	/// </summary>
	[ToolboxItem(false)] 
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NUserControlBase : System.Windows.Forms.UserControl
	{
		/// <summary>
		/// Only stored here; derived editors decide how to use them.
		/// </summary>
		protected IList m_Collection;
		protected object m_Container;

		public NUserControlBase()
		{
			InitializeComponent();
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.Name = "NUserControlBase";
			this.Load += new System.EventHandler(this.NUserControlBase_Load);
		}
		#endregion

		#region Public Methods

		public void SetCollection(IList col)
		{
			m_Collection = col;
		}

		public void SetContainer(object cont)
		{
			m_Container = cont;
		}
		/// <summary>
		/// Empty hooks for derived editors: copy edited values into obj, or load the controls from
		/// obj.
		/// </summary>
		public virtual void UpdateObject(ref object obj)
		{
		}
		public virtual void UpdateFromObject(object obj)
		{
		}
		/// <summary>
		/// The empty string means no caption.
		/// </summary>
		public virtual string GetCaption()
		{
			return "";
		}
		#endregion

		private void NUserControlBase_Load(object sender, EventArgs e)
		{
			// Applies the current NUIManager palette to this control.
			NUIManager.ApplyPalette(this);
		}
	}
}
