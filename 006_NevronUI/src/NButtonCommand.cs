/*
 * Button command whose tool items are NButtonItem instances. It keeps a checked flag: each change
 * first refreshes the part state of every NToolItem in the command's item list and then raises
 * CheckedChanged. Clicks on its items are forwarded through ItemClick, with the clicked item as
 * sender.
 */
namespace Nevron.UI {
	public class NButtonCommand : NVisualCommand {
		protected override void InitializeDefault() {
			base.InitializeDefault();

			m_bChecked = false;
			m_bAutoCheck = false;
		}
		protected override INToolItem CreateItemCore() {

			return new NButtonItem();

		}
		/// <summary>
		/// Passes the clicked item, not the command, as sender, so handlers can tell which of the
		/// command's items was used.
		/// </summary>
		protected internal virtual void OnItemClick(NToolItem sender, System.EventArgs e) {
			
			System.EventHandler eh = Events[EVENT_ITEM_CLICK] as System.EventHandler;

			if (eh != null) 
			{
				eh(sender, e);
			}
		}
		protected virtual void OnCheckedChanged(System.EventArgs e) {
			
			// Item part state is refreshed before CheckedChanged handlers run.
			this.UpdateCommandsState();

			System.EventHandler eh = Events[EVENT_ITEM_CHECKEDCHANGED] as System.EventHandler;

			if (eh != null) 
			{
				eh(this, e);
			}
		}
		public bool Checked {
			get {
				return m_bChecked;
			}
			set {

				if (m_bChecked == value) {
					return;
				}

				m_bChecked = value;
				this.OnCheckedChanged(System.EventArgs.Empty);
			}
		}
		public bool AutoCheck {
			get {
				return m_bAutoCheck;
			}
			set {
				
				if (m_bAutoCheck == value) {
					return;
				}

				// Unlike Checked, changing AutoCheck raises no event and refreshes no items.
				m_bAutoCheck = value;
			}
		}

		static private readonly object EVENT_ITEM_CLICK = new object();
		static private readonly object EVENT_ITEM_CHECKEDCHANGED = new object();
		public event System.EventHandler ItemClick {
			add {
				Events.AddHandler(EVENT_ITEM_CLICK, value);
			}
			remove {
				Events.RemoveHandler(EVENT_ITEM_CLICK, value);
			}
		}
		public event System.EventHandler CheckedChanged {
			add {
				Events.AddHandler(EVENT_ITEM_CHECKEDCHANGED, value);
			}
			remove {
				Events.RemoveHandler(EVENT_ITEM_CHECKEDCHANGED, value);
			}
		}

		internal bool m_bChecked;
		internal bool m_bAutoCheck;
	}
}
