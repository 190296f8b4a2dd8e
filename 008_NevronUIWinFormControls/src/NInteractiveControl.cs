using System.Windows.Forms;
using System.ComponentModel;

using Nevron.UI;
using Nevron.Dom;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Base interactive control.
	/// </summary>
	public abstract class NInteractiveControl : NControlBase, INInteractiveControl
	{
		/// <summary>
		/// Standard constructor.
		/// </summary>
		public NInteractiveControl() : base()
		{
		}

        internal InteractiveState m_State;

		/// <summary>
		/// Gets of sets the State of this control.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public InteractiveState State
		{
			get
			{
				return m_State;
			}
			set
			{
				// Assigning the current state returns early, so overrides of SetState only run on
				// a real change.
				if(value == m_State)
					return;
				this.SetState(value);
			}
		}

		/// <summary>
		/// Called internally to set the State of this control.
		/// Override to provide additional Logic.
		/// </summary>
		/// <param name="state"></param>
		protected internal virtual void SetState(InteractiveState state)
		{
			// Overrides should call this base method, or State will keep returning the old value.
			m_State = state;
		}
	}
}
