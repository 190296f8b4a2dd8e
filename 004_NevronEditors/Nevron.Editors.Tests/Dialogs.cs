using System;
using System.Reflection;
using System.Windows.Forms;

// The dialogs are found through Application.OpenForms, so tests don't run side by side.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace Nevron.Editors.Tests
{
	// Drives a modal dialog from a timer that ticks inside its message loop: the action runs once a form
	// of type T is shown; a failing action cancels the dialog and Check throws its fault afterwards.
	class Dialogs
	{
		Exception m_Fault;

		// The trial warning of 008's controls (an internal form of that library) is shown modally when a
		// control of an unlicensed edition is first made; this timer closes it in the warning's own loop.
		static readonly Type s_TrialWarning = typeof(Nevron.UI.WinForm.Controls.NUIManager).Assembly.GetType("Nevron.UI.WinForm.Controls.lIl1lIlll");
		static Timer s_WarningCloser;

		public Dialogs()
		{
			if (s_WarningCloser != null)
				return;
			s_WarningCloser = new Timer();
			s_WarningCloser.Interval = 50;
			s_WarningCloser.Tick += delegate
			{
				foreach (Form form in Application.OpenForms)
					if (s_TrialWarning.IsInstanceOfType(form) && form.Visible) { form.Close(); break; }
			};
			s_WarningCloser.Start();
		}

		public void On<T>(Action<T> action) where T : Form
		{
			m_Fault = null;
			Timer timer = new Timer();
			timer.Interval = 50;
			timer.Tick += delegate
			{
				foreach (Form form in Application.OpenForms)
				{
					T dialog = form as T;
					if (dialog != null && dialog.Visible)
					{
						timer.Stop();
						timer.Dispose();
						try
						{
							action(dialog);
						}
						catch (Exception e)
						{
							m_Fault = e;
							dialog.DialogResult = DialogResult.Cancel;
						}
						return;
					}
				}
			};
			timer.Start();
		}

		public void Check()
		{
			if (m_Fault != null)
				throw new Exception("in the dialog", m_Fault);
		}

		public static T Field<T>(object obj, string name)
		{
			for (Type t = obj.GetType(); t != null; t = t.BaseType)
			{
				FieldInfo field = t.GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.DeclaredOnly);
				if (field != null)
					return (T)field.GetValue(obj);
			}
			throw new MissingFieldException(obj.GetType().Name, name);
		}

		public static void Click(Form form, string button)
		{
			Field<Button>(form, button).PerformClick();
		}
	}
}
