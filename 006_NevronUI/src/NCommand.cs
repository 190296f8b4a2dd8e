/*
 * Base command that runs through a cancelable pipeline. Execute raises Executing and stops if a
 * handler cancels; otherwise it calls the overridable ExecuteCore and raises Executed only when
 * that returns true. Enabled starts true through InitializeDefault, and its changes go to
 * OnEnabledChanged, which does nothing at this level. Name changes pass through OnPropertyChanging
 * and OnPropertyChanged, and the keyed store m_Properties is read by GetProperty.
 */
namespace Nevron.UI {
	public class NCommand : NUIElementBase, INCommand, INPropertyMaster {
		/// <summary>
		/// InitializeDefault is virtual and runs here, so derived overrides execute before the
		/// derived constructors' own bodies.
		/// </summary>
		public NCommand() {
			InitializeDefault();
		}
		public bool Execute() {
			return this.Execute(null);
		}
		public bool Enabled {
			get {
				return m_bEnabled;
			}
			set {
				if (m_bEnabled == value) {
					return;
				}

				// The new value is stored before OnEnabledChanged runs, so overrides such as
				// NVisualCommand's see it.
				m_bEnabled = value;
				OnEnabledChanged(System.EventArgs.Empty);
			}
		}
		public bool Execute(object param) {
			System.ComponentModel.CancelEventArgs e = new System.ComponentModel.CancelEventArgs();

			this.OnExecuting(e);

			if (e.Cancel) {
				return false;
			}

			// A false result from ExecuteCore returns false without raising Executed; the base
			// version returns true.
			bool bResult = this.ExecuteCore(param);

			if (!bResult) {
				return false;
			}

			this.OnExecuted(System.EventArgs.Empty);

			return true;
		}
		public virtual bool CanExecute() {
			return m_bEnabled;
		}
		public virtual string Name {
			get {
				return m_strName;
			}
			set {
				if (m_strName == value) {
					return;
				}


				// A Changing handler may cancel or replace the value; the stored name is
				// e.NewValue, not the value the caller assigned.
				NPropertyChangingEventArgs e = new NPropertyChangingEventArgs(PropertyNames.PropName, value);
				this.OnPropertyChanging(e);
				if (e.Cancel) {
					return;
				}

				m_strName = (string)e.NewValue;
				this.OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropName, PropertyConstants.Name));
			}
		}
		public event System.ComponentModel.CancelEventHandler Executing {
			add {
				Events.AddHandler(EVENT_EXECUTING, value);
			}
			remove {
				Events.RemoveHandler(EVENT_EXECUTING, value);
			}
		}
		public event System.EventHandler Executed {
			add {
				Events.AddHandler(EVENT_EXECUTED, value);
			}
			remove {
				Events.RemoveHandler(EVENT_EXECUTED, value);
			}
		}
		public object GetProperty(int key) {
			bool has;
			object val = m_Properties.GetValue(key, out has);

			if (has) {
				return val;
			}
			// Returns null both for a missing key and for a key stored with a null value.
			return null;
		}
		/// <summary>
		/// Writes straight to the store, raising no changing or changed notification.
		/// </summary>
		void INPropertyMaster.SetProperty(int key, object value) {
			m_Properties.SetValue(key, value);
		}
		protected virtual void OnExecuting(System.ComponentModel.CancelEventArgs e) {
			System.ComponentModel.CancelEventHandler eh = Events[EVENT_EXECUTING] as System.ComponentModel.CancelEventHandler;
			if (eh != null) {
				eh(this, e);
			}
		}
		protected virtual void OnExecuted(System.EventArgs e) {
			System.EventHandler eh = Events[EVENT_EXECUTED] as System.EventHandler;
			if (eh != null) {
				eh(this, e);
			}
		}
		protected virtual bool ExecuteCore(object param) {
			return true;
		}
		protected virtual void OnEnabledChanged(System.EventArgs e) {

		}
		protected override void InitializeDefault() {
			base.InitializeDefault();
			this.m_bEnabled = true;
		}
		internal string m_strName;
		internal bool m_bEnabled;

		static private readonly object EVENT_EXECUTING = new object();
		static private readonly object EVENT_EXECUTED = new object();
	}
}
