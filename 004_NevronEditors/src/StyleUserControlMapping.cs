using System;
using Nevron.GraphicsCore;
using Nevron.Utility;
using Nevron.Dom;
#if !PocketPC
using Microsoft.Win32;
#endif

namespace Nevron.Editors
{
	/// <summary>
	/// Used to mark a class or struct as a "style" attribute.
	/// </summary>
	public class NAttributeStyleInfo : NStyleInfo
	{

		///////////////////////////////////////////////////////////////////////////////////////////
		// Constructors
		///////////////////////////////////////////////////////////////////////////////////////////
		#region Constructors

		/// <summary>
		/// Creates a new instance of NAttributeStyleInfo.
		/// </summary>
		/// <param name="type">Specifies the type of the style.</param>
		/// <param name="editorCaption">Specifies the editor caption.</param>
		/// <param name="tabPageCaption">Specifies the tab page caption.</param>
		/// <param name="userControlType">Specifies the user control type.</param>
		public NAttributeStyleInfo( System.Type type, 
			string editorCaption,
			string tabPageCaption,
			System.Type userControlType
			) : base( type, editorCaption, tabPageCaption, userControlType, null, null )
		{
		}

		#endregion
		///////////////////////////////////////////////////////////////////////////////////////////
	}


	public class NStandardFrameStyleTypeEditorNoAutomatic : NStandardFrameStyleTypeEditor
	{
		// do not allow automatic selection
		public override bool AllowAutomatic
		{
			get{return false;}
		}
	}

}
