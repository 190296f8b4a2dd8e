/*
 * Hosts a font combo box in place of the plain one and carries its font display style onto each
 * command it creates: through the designer host at design time, or directly at run time.
 */
using System.ComponentModel.Design;

namespace Nevron.UI.WinForm.Controls
{
		public class NFontComboBoxCommandContext : NComboBoxCommandContext
	{
				public NFontComboBoxCommandContext()
		{
		}

				protected override NComboBox CreateComboBox()
		{
			return new NFontComboBox();
		}

				protected override NCommand CreateCommandInDesignTime()
		{
			IDesignerHost host = this.GetService( typeof( IDesignerHost ) ) as IDesignerHost;
			if(host == null)
				return null;
			// Creating the command through the designer host makes it a designer component;
			// without a host no command is made.
			return host.CreateComponent(typeof(NFontComboBoxCommand)) as NCommand;
		}
		protected override NCommand CreateCommandInRunTime()
		{
			return new NFontComboBoxCommand();
		}
		protected override void UpdateNewCommand(NCommand comm)
		{
			NFontComboBoxCommand fcomm	= comm as NFontComboBoxCommand;
			// The display style is copied before the base update runs.
			fcomm.FontDisplayStyle		= this.FontDisplayStyle;

			base.UpdateNewCommand(comm);
		}
		protected override bool ShouldSerializeItems()
		{
            return false;
		}

				public FontDisplayStyle FontDisplayStyle
		{
			get {return ((NFontComboBox)this.m_HostedCombo).m_eDisplayStyle; }
			set
			{
				// Equal values are ignored, so the combo's setter runs only on a change.
				if(this.FontDisplayStyle == value)
					return;
				((NFontComboBox)this.m_HostedCombo).DisplayStyle = value;
			}
		}
	}
}
