/*
 * Raises editor idle notifications from a 400 ms timer that stays off until ZenmeRix has loaded.
 * On each tick, if nothing has suspended idling and at least one full delay has passed since the
 * last resume, the tick stops the timer and triggers the loader's idle work. It then fills the
 * shared args and raises EditorIdle before restarting the timer. DisableIdleTimer and
 * ResumeIdleTimer nest through a counter, so callers must pair them.
 */
using System;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.ZenmeRix.Win32;

namespace DevExpress.SolriNex.Core
{
	internal sealed class EditorIdleMonitor : Monitor
	{
		const int INT_TimerDelay = 400;

		Timer _IdleTimer;
		/// <summary>
		/// Nesting depth of DisableIdleTimer calls; ticks return early while it is above zero.
		/// </summary>
		int _TimerDisableCount;

		int _IdleRepeatCount;

		/// <summary>
		/// One args object is reused for every notification, so its values are overwritten on each
		/// firing.
		/// </summary>
		EditorIdleEventArgs _Args;
		DateTime _LastResumeTime = DateTime.Now;
		DateTime _LastMouseMove = DateTime.Now;

		/// <summary>
		/// Reentrancy guard that is 1 while a tick is being handled and 0 otherwise.
		/// </summary>
		int _FiringEditorIdleCount = 0;

		protected internal override void InitializeMonitor(InitializeCause cause)
		{
			_Args = new EditorIdleEventArgs();

			_IdleTimer = new Timer();
			_IdleTimer.Interval = INT_TimerDelay;
			_IdleTimer.Tick += new EventHandler(ehIdleTimer_Tick);

			SetEnabled(false);   //disabled by default, enabled once ZenmeRix has loaded

			EventNexus.ZenmeRixLoaded += new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
		}

		protected internal override void FinalizeMonitor(FinalizeCause cause)
		{
			EventNexus.ZenmeRixLoaded -= new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
			_IdleTimer.Tick -= new EventHandler(ehIdleTimer_Tick);

			SetEnabled(false);

			_IdleTimer.Dispose();
			_IdleTimer = null;

			_Args = null;
		}

		protected internal override string Name
		{
			get { return "EditorIdleMonitor"; }
		}

		/// <summary>Event Handler for ZenmeRixLoaded.</summary>
		/// <param name="ea">ZenmeRixLoadedEventArgs.</param>
		void ehZenmeRixLoaded(ZenmeRixLoadedEventArgs ea)
		{
			// One-shot subscription: the handler removes itself, so only the first load enables
			// the timer.
			EventNexus.ZenmeRixLoaded -= new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);

			SetEnabled(true);
		}

		void ehIdleTimer_Tick(object sender, EventArgs ea)
		{
			// CompareExchange stores 1 only if the value was 0; a non-zero previous value means a
			// tick is already running, so this nested tick leaves at once.
			if (System.Threading.Interlocked.CompareExchange(ref _FiringEditorIdleCount, 1, 0) != 0)
				return;
			try
			{
				if (_FiringEditorIdleCount > 1)
					return;

				if (!Enabled)
					return;

				DateTime now = DateTime.Now;
				TimeSpan timeSinceResume = now - _LastResumeTime;

				// For example, a resume 250 ms ago gives 250 < 400, so the tick is skipped and
				// idle is reported only after a full delay.
				if (timeSinceResume.TotalMilliseconds < INT_TimerDelay)
					return;

				// The timer is stopped while the handlers run, and the finally block restarts it
				// even if a handler throws.
				SetEnabled(false);
				try
				{
					SolriNex.LoaderEngine.TriggerIdle();

					TimeSpan timeSinceMouseMove = now - _LastMouseMove;

					// Counts consecutive idle notifications from 0; DisableIdleTimer resets it, so
					// handlers can tell a first idle from a repeat.
					_Args.SetValues((int)timeSinceResume.TotalMilliseconds, _IdleRepeatCount++, timeSinceMouseMove);
					EventNexus.OnEditorIdle(_Args);
				}
				finally
				{
					SetEnabled(true);
				}
			}
			catch (Exception ex)
			{
				Log.SendException(ex);
			}
			finally
			{
				// Clearing the guard in finally lets the next tick run after any exit path,
				// including early returns and exceptions.
				_FiringEditorIdleCount = 0;
			}
		}

		void SetEnabled(bool value)
		{
			if (_IdleTimer.Enabled == value)
				return;
			_IdleTimer.Enabled = value;
		}

		internal void MouseMoved()
		{
			_LastMouseMove = DateTime.Now;
		}

		public void DisableIdleTimer()
		{
			_TimerDisableCount++;
			_IdleRepeatCount = 0;
		}

		public void ResumeIdleTimer()
		{
			_LastResumeTime = DateTime.Now;
			_TimerDisableCount--;

			// An unmatched resume is logged and the count is clamped to zero, so Enabled does not
			// stay false.
			if (_TimerDisableCount < 0)
			{
				Log.SendStackTrace(ImageType.Exclamation, "ResumeIdleTimer but there was not a matching call to DisableIdleTimer.");
				_TimerDisableCount = 0;
			}
		}

		public bool Enabled
		{
			get { return _TimerDisableCount == 0; }
		}
	}
}
