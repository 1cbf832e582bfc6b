/*
 * Polls a rectangle that a subclass supplies through the abstract GetVSTickler, on a Windows Forms
 * timer every 400 ms, and tells each registered IVSSmartTagListener when it changes. The timer
 * runs only while listeners exist: RegisterListener starts it, UnRegisterListener stops it once
 * the list empties, and Stop ends polling and drops all listeners.
 */
using System;
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.SolriNex.Diagnostics.Core;
using System.Collections.Generic;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
    {
    /// <summary>
    /// Provides the temporary bounds of the Visual Studio smart tag
    /// </summary>
    public abstract class VSSmartTagMonitor
        {
        #region Fields
        private List<IVSSmartTagListener> _Listeners;
        private TextView _View;
        /// <summary>
        /// Starts empty, so a first empty reading sends no notification.
        /// </summary>
        private Rect _LastVSSmartTagRect = Rect.Empty;
        private Timer _Timer;
        #endregion

        protected abstract Rect GetVSTickler();

        #region Constructor
        public VSSmartTagMonitor(TextView view)
            {
            _View = view;
            }
        #endregion

        #region Methods
        protected void StartTimer()
            {
            // Does nothing while a timer exists, so repeated registrations never attach a second
            // Tick handler.
            if (_Timer == null)
                {
                _Timer = new Timer();
                _Timer.Tick += new EventHandler(Timer_Tick);
                // Windows Forms timers tick on the UI thread's message loop, so GetVSTickler and
                // the listeners run there.
                _Timer.Interval = 400;
                _Timer.Start();
                }
            }
        protected void StopTimer()
            {
            if (_Timer == null)
                return;
            _Timer.Stop();
            _Timer.Tick -= new EventHandler(Timer_Tick);
            _Timer.Dispose();
            _Timer = null;
            }
        protected virtual void OnTimerTick()
            {
            Rect newRect = GetVSTickler();
            SetNewRect(newRect);
            }
        protected void SetNewRect(Rect newRect)
            {
            // Example: after a rect A, an Empty reading is sent once; later Empty readings hit one
            // of these checks and are ignored.
            if (_LastVSSmartTagRect.IsEmpty && newRect.IsEmpty)
                return;

            if (_LastVSSmartTagRect == newRect)
                return;

            _LastVSSmartTagRect = newRect;

            foreach (IVSSmartTagListener listener in Listeners)
                listener.VSSmartTagPositionChanged(_LastVSSmartTagRect);
            }
        #endregion

        private void Timer_Tick(object sender, EventArgs e)
            {
            // Exceptions from polling or from listeners are logged and swallowed, and the timer
            // keeps running.
            try
            {
                OnTimerTick();
            }
            catch (Exception exx)
                {
                Log.SendException(exx);
                }
            }

        #region Properties
        protected Rect LastVSSmartTagRect
            {
            get { return _LastVSSmartTagRect; }
            set { _LastVSSmartTagRect = value; }
            }
        #endregion
        #region Public Interface
        public virtual void RegisterListener(IVSSmartTagListener listener)
            {
            if (listener != null)
                Listeners.Add(listener);
            // Starts the timer whenever the list is non-empty, even if the listener passed in was
            // null.
            if (Listeners.Count > 0)
                StartTimer();
            }
        public virtual void UnRegisterListener(IVSSmartTagListener listener)
            {
            if (listener == null)
                return;
            // Reads the field rather than Listeners, so unregistering never creates an empty list.
            if (_Listeners == null)
                return;
            if (_Listeners.Contains(listener))
                _Listeners.Remove(listener);
            if (_Listeners.Count == 0)
                StopTimer();
            }
        public virtual Rect GetLastVSSmartTagPosition()
            {
            return LastVSSmartTagRect;
            }
        public virtual void Stop()
            {
            StopTimer();
            // A later RegisterListener then begins with a new list and a new timer.
            _Listeners = null;
            }
        #endregion

        #region Properties
        public List<IVSSmartTagListener> Listeners
            {
            get
            {
                if (_Listeners == null)
                    _Listeners = new List<IVSSmartTagListener>();
                return _Listeners;
            }
            }
        public TextView View
            {
            get { return _View; }
            set { _View = value; }
            }
        #endregion
        }
    }
