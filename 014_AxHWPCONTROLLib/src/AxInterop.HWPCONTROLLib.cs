/*
 * Turns callbacks from the _DHwpCtrlEvents interface into .NET-style event calls on an AxHwpCtrl.
 * Each event has a small class that carries its arguments as public fields. The multicaster
 * implements the interface, wraps each callback's arguments in the matching class and hands it to
 * the parent's Raise method for that event. The delegates at the end give handlers a signature
 * with an object sender and one of these argument classes.
 */
namespace AxHWPCONTROLLib {
    
    
    /// <summary>
    ///  Event delegates for _DHwpCtrlEvents
    /// </summary>
    public class _DHwpCtrlEvents_NotifyMessageEvent {
        public string msg;

        public int wParam;

        public int lParam;

        /// <summary>
        /// Stores each argument as given, with no check, so msg may be null.
        /// </summary>
        public _DHwpCtrlEvents_NotifyMessageEvent(string msg, int wParam, int lParam) {
            this.msg = msg;
            this.wParam = wParam;
            this.lParam = lParam;
        }
    }
    
    /// <summary>
    ///  Event delegates for _DHwpCtrlEvents
    /// </summary>
    public class _DHwpCtrlEvents_OnMouseLButtonDownEvent {
        public int x;

        public int y;

        /// <summary>
        /// Keeps x and y exactly as the callback supplied them, with no conversion or range check.
        /// </summary>
        public _DHwpCtrlEvents_OnMouseLButtonDownEvent(int x, int y) {
            this.x = x;
            this.y = y;
        }
    }
    
    /// <summary>
    ///  Event delegates for _DHwpCtrlEvents
    /// </summary>
    public class _DHwpCtrlEvents_OnScrollEvent {
        public int wParam;

        public int lParam;

        public _DHwpCtrlEvents_OnScrollEvent(int wParam, int lParam) {
            this.wParam = wParam;
            this.lParam = lParam;
        }
    }
    
    /// <summary>
    ///  Event delegates for _DHwpCtrlEvents
    /// </summary>
    public class _DHwpCtrlEvents_OnMouseLButtonUpEvent {
        public int x;

        public int y;

        public _DHwpCtrlEvents_OnMouseLButtonUpEvent(int x, int y) {
            this.x = x;
            this.y = y;
        }
    }
    
    /// <summary>
    ///  Event Multicaster for _DHwpCtrlEvents
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxHwpCtrlEventMulticaster : HWPCONTROLLib._DHwpCtrlEvents {
        /// <summary>
        /// Set once by the constructor and used by every callback. A null parent makes each
        /// callback throw a NullReferenceException at its Raise call.
        /// </summary>
        AxHwpCtrl parent;

        public AxHwpCtrlEventMulticaster(AxHwpCtrl parent) {
            this.parent = parent;
        }

        public virtual void NotifyMessage(string msg, int wParam, int lParam) {
            // A fresh argument object is built on every callback, so no event data carries over
            // from one call to the next.
            _DHwpCtrlEvents_NotifyMessageEvent e = new _DHwpCtrlEvents_NotifyMessageEvent(msg, wParam, lParam);
            // The parent, not the multicaster, is passed as sender, so handlers see the control as
            // the source.
            parent.RaiseOnNotifyMessage(parent, e);
        }
        
        public virtual void OnMouseLButtonDown(int x, int y) {
            _DHwpCtrlEvents_OnMouseLButtonDownEvent e = new _DHwpCtrlEvents_OnMouseLButtonDownEvent(x, y);
            parent.RaiseOnOnMouseLButtonDown(parent, e);
        }
        
        public virtual void OnScroll(int wParam, int lParam) {
            _DHwpCtrlEvents_OnScrollEvent e = new _DHwpCtrlEvents_OnScrollEvent(wParam, lParam);
            parent.RaiseOnOnScroll(parent, e);
        }
        
        public virtual void OnMouseLButtonUp(int x, int y) {
            _DHwpCtrlEvents_OnMouseLButtonUpEvent e = new _DHwpCtrlEvents_OnMouseLButtonUpEvent(x, y);
            // Uses the Raise method name as it stands; the doubled "On" keeps the interface's
            // OnMouseLButtonUp name after the Raise prefix.
            parent.RaiseOnOnMouseLButtonUp(parent, e);
        }
    }
    
    /// <summary>
    ///  Delegate to handle the event
    /// </summary>
    public delegate void _DHwpCtrlEvents_NotifyMessageEventHandler(object sender, _DHwpCtrlEvents_NotifyMessageEvent e);
    
    /// <summary>
    ///  Delegate to handle the event
    /// </summary>
    public delegate void _DHwpCtrlEvents_OnMouseLButtonDownEventHandler(object sender, _DHwpCtrlEvents_OnMouseLButtonDownEvent e);
    
    /// <summary>
    ///  Delegate to handle the event
    /// </summary>
    public delegate void _DHwpCtrlEvents_OnMouseLButtonUpEventHandler(object sender, _DHwpCtrlEvents_OnMouseLButtonUpEvent e);
    
    /// <summary>
    ///  Delegate to handle the event
    /// </summary>
    public delegate void _DHwpCtrlEvents_OnScrollEventHandler(object sender, _DHwpCtrlEvents_OnScrollEvent e);
}
