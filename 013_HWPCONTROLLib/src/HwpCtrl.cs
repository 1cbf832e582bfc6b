namespace HWPCONTROLLib
{
    /// <summary>
    /// The control's interface: its methods and properties (_DHwpCtrl) with its events.
    /// </summary>
    public interface HwpCtrl : _DHwpCtrl, _DHwpCtrlEvents_Event
    {
    }

    /// <summary>
    /// The control's four events, with the delegates of the event provider and the sink helper.
    /// </summary>
    public interface _DHwpCtrlEvents_Event
    {
        event _DHwpCtrlEvents_NotifyMessageEventHandler NotifyMessage;
        event _DHwpCtrlEvents_OnMouseLButtonDownEventHandler OnMouseLButtonDown;
        event _DHwpCtrlEvents_OnScrollEventHandler OnScroll;
        event _DHwpCtrlEvents_OnMouseLButtonUpEventHandler OnMouseLButtonUp;
    }

    /// <summary>
    /// The events of the coclass, connected by the runtime like its methods.
    /// </summary>
    public partial class HwpCtrlClass
    {
        public virtual extern event _DHwpCtrlEvents_NotifyMessageEventHandler NotifyMessage;
        public virtual extern event _DHwpCtrlEvents_OnMouseLButtonDownEventHandler OnMouseLButtonDown;
        public virtual extern event _DHwpCtrlEvents_OnScrollEventHandler OnScroll;
        public virtual extern event _DHwpCtrlEvents_OnMouseLButtonUpEventHandler OnMouseLButtonUp;
    }

    /// <summary>
    /// The event accessors of the provider: each hands its handler to the provider's add_/remove_ method.
    /// </summary>
    internal sealed partial class _DHwpCtrlEvents_EventProvider
    {
        event _DHwpCtrlEvents_NotifyMessageEventHandler _DHwpCtrlEvents_Event.NotifyMessage { add { add_NotifyMessage(value); } remove { remove_NotifyMessage(value); } }
        event _DHwpCtrlEvents_OnMouseLButtonDownEventHandler _DHwpCtrlEvents_Event.OnMouseLButtonDown { add { add_OnMouseLButtonDown(value); } remove { remove_OnMouseLButtonDown(value); } }
        event _DHwpCtrlEvents_OnScrollEventHandler _DHwpCtrlEvents_Event.OnScroll { add { add_OnScroll(value); } remove { remove_OnScroll(value); } }
        event _DHwpCtrlEvents_OnMouseLButtonUpEventHandler _DHwpCtrlEvents_Event.OnMouseLButtonUp { add { add_OnMouseLButtonUp(value); } remove { remove_OnMouseLButtonUp(value); } }

        /// <summary>
        /// The clean-up Dispose calls: every sink is unadvised and the connection point released.
        /// </summary>
        void Finalize()
        {
            if (m_ConnectionPoint == null) return;
            foreach (_DHwpCtrlEvents_SinkHelper sink in m_aEventSinkHelpers) m_ConnectionPoint.Unadvise(sink.m_dwCookie);
            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
            m_ConnectionPoint = null;
        }
    }
}
