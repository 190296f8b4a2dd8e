namespace Nevron.UI
{
	/// <summary>
	/// A visual command whose items drop down a tool strip.
	/// </summary>
	public class NDropDownCommand : NVisualCommand
	{
		public NDropDownCommand()
		{
		}

		/// <summary>
		/// The strip its items drop down when they hold none of their own.
		/// </summary>
		public INDropDownToolStrip DropDownStrip
		{
			get { return m_DropDownStrip; }
			set { m_DropDownStrip = value; }
		}

		protected override INToolItem CreateItemCore()
		{
			return new NDropDownItem();
		}

		internal INDropDownToolStrip m_DropDownStrip;
	}
}
