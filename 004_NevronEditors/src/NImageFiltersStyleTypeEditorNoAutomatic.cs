/*
 * Image filters style type editor whose AllowAutomatic always returns false.
 */
namespace Nevron.Editors
{
	public class NImageFiltersStyleTypeEditorNoAutomatic : NImageFiltersStyleTypeEditor
	{
		public override bool AllowAutomatic
		{
			get
			{
				return false;
			}
		}
		public NImageFiltersStyleTypeEditorNoAutomatic()
		{
			
		}
	}
}
