using System.ComponentModel.Design;
using Nevron.UI;


namespace Nevron.UI.WinForm.Controls
{	
	/// <summary>
	/// NListBoxCommandContext is a derivative of NCommandContext that customizes a NListBoxCommand.
	/// </summary>
	public class NListBoxCommandContext : NCommandContext
	{
		#region Constructor
		/// <summary>
		/// Default constructor
		/// </summary>
		public NListBoxCommandContext()
		{
			// Marks this context as a list-box context, so the commands it creates are
			// NListBoxCommand rather than the base command type.
			this.m_CurrContext = ContextType.ListBox;
			this.m_Properties.m_ShowArrowStyle = ShowArrowStyle.Default;
		}
		#endregion

		#region Overrides
		/// <summary>
		/// CreaTes a command in the design time
		/// </summary>
		protected override NCommand CreateCommandInDesignTime()
		{	
			// In design time the command is made through the designer host, so it is sited and
			// serialized as a component; without a host nothing is created and null is returned.
			IDesignerHost provider = GetService(typeof(IDesignerHost)) as IDesignerHost;
		
			if (provider == null)
				return null;

			return provider.CreateComponent(typeof(NListBoxCommand)) as NCommand;
		}
		/// <summary>
		/// CreaTes a command in the run-time
		/// </summary>
		protected override NCommand CreateCommandInRunTime()
		{
			return new NListBoxCommand();
		}

		#endregion

		#region Protected Virtuals
		/// <summary>
		/// Populates the specified list box. Does nothing by default.
		/// </summary>
		protected internal virtual void PopulateList(NListBox list)
		{
			// do nothing
		}

		/// <summary>
		/// Called when a selection is committed. Does nothing by default.
		/// </summary>
		protected internal virtual void OnSelectionCommited (int selectionCount)
		{
		}
		/// <summary>
		/// Returns the width of the specified list box. Returns 0 by default.
		/// </summary>
		protected internal virtual int QueryListWidth(NListBox list)
		{
			// Zero is the default width, returned when a derived context does not override this.
			return 0;
		}
		/// <summary>
		/// Returns the description for the specified list box. Returns null by default.
		/// </summary>
		protected internal virtual string QueryDescription(NListBox list)
		{
			return null;
		}

		#endregion
	}
}
