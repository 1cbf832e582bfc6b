/*
 * Describes a window being hooked; every value is derived from its native handle when SetValues
 * runs.
 */
using System;
using System.Windows.Forms;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core
{
    public class HookWindowEventArgs : EventArgs
    {
        private HWND _Handle;
        private string _ClassName;
        private bool _IsModal;
        private Control _Control;
        
        internal HookWindowEventArgs()
        {
            ClearValues();
        }
        internal HookWindowEventArgs(HWND handle)
        {
            SetValues(handle);
        }
        internal virtual void SetValues(HWND handle)
        {
            _Handle = handle;
            // The class name, any WinForms control that owns the handle, and whether the handle
            // equals the IDE's current modal window are all read at this moment.
            // Control.FromHandle gives null when no control is tied to the handle.
            _ClassName = _Handle.ClassName;
            _Control = Control.FromHandle(_Handle);
            _IsModal = SolriNex.IDEMonitor.ModalWindowHandle == handle;
        }
        internal void ClearValues()
        {
            _Handle = HWND.Empty;
            _ClassName = null;
            _Control = null;
            _IsModal = false;
        }
        public string ClassName { get { return _ClassName; } }
        public Control Control { get { return _Control; } }
        public HWND Handle { get { return _Handle; } }
        public bool IsModal { get { return _IsModal; } }
    }
}
