namespace Nevron.UI
{
	/// <summary>
	/// The base class of the check and radio button elements.
	/// </summary>
	public abstract class NCheckButtonBaseElement : NButtonBaseElement
	{
		public NCheckButtonBaseElement()
		{
		}
	}
}
