using System;
using System.Collections;

namespace Nevron.UI
{
	/// <summary>
	/// A timer started for an owner by NTimerManager. Each tick calls the owner's OnTimerTick with this timer as sender.
	/// </summary>
	public class NTimer : IDisposable
	{
		internal NTimer(INTimerCallBack owner, int interval, int code, object data)
		{
			m_Owner = owner;
			m_Code = code;
			m_Data = data;
			m_Timer = new System.Windows.Forms.Timer();
			m_Timer.Interval = Math.Max(1, interval);
			m_Timer.Tick += new EventHandler(OnTick);
		}

		public INTimerCallBack Owner { get { return m_Owner; } }
		public int Code { get { return m_Code; } }
		public object Data { get { return m_Data; } }

		public int Interval
		{
			get { return m_Timer.Interval; }
			set { m_Timer.Interval = Math.Max(1, value); }
		}

		internal void Start()
		{
			m_Timer.Start();
		}

		public void Dispose()
		{
			m_Timer.Stop();
			m_Timer.Dispose();
		}

		void OnTick(object sender, EventArgs e)
		{
			m_Owner.OnTimerTick(this, e);
		}

		readonly INTimerCallBack m_Owner;
		readonly int m_Code;
		readonly object m_Data;
		readonly System.Windows.Forms.Timer m_Timer;
	}

	/// <summary>
	/// Starts and stops timers per owner and code.
	/// </summary>
	public sealed class NTimerManager
	{
		NTimerManager()
		{
		}

		public static readonly NTimerManager Instance = new NTimerManager();

		public NTimer StartTimer(INTimerCallBack owner, int interval, int code)
		{
			return StartTimer(owner, interval, code, null);
		}

		/// <summary>
		/// Starts a timer for the owner; a running timer of the same owner and code is replaced.
		/// </summary>
		public NTimer StartTimer(INTimerCallBack owner, int interval, int code, object data)
		{
			StopTimer(owner, code);
			NTimer timer = new NTimer(owner, interval, code, data);
			m_Timers.Add(timer);
			timer.Start();
			return timer;
		}

		public void StopTimer(INTimerCallBack owner, int code)
		{
			for (int i = m_Timers.Count - 1; i >= 0; i--)
			{
				NTimer timer = (NTimer)m_Timers[i];
				if (timer.Owner == owner && timer.Code == code)
				{
					m_Timers.RemoveAt(i);
					timer.Dispose();
				}
			}
		}

		public void StopAll(INTimerCallBack owner)
		{
			for (int i = m_Timers.Count - 1; i >= 0; i--)
			{
				NTimer timer = (NTimer)m_Timers[i];
				if (timer.Owner == owner)
				{
					m_Timers.RemoveAt(i);
					timer.Dispose();
				}
			}
		}

		public bool HasStartedTimer(INTimerCallBack owner)
		{
			foreach (NTimer timer in m_Timers)
			{
				if (timer.Owner == owner)
					return true;
			}
			return false;
		}

		readonly ArrayList m_Timers = new ArrayList();
	}
}
