/*
 * Implements _DHwpCtrlEvents as the object handed to IConnectionPoint.Advise. When an event
 * arrives, the matching method forwards its arguments to the delegate stored for that event, and
 * does nothing if that delegate is null. The provider sets just one delegate per instance, so each
 * sink serves one handler.
 */
using System.Runtime.InteropServices;
namespace HWPCONTROLLib
{
    /// <summary>
    /// No class interface is generated, so COM sees only the _DHwpCtrlEvents implementation.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _DHwpCtrlEvents_SinkHelper : _DHwpCtrlEvents
    {
        public _DHwpCtrlEvents_NotifyMessageEventHandler m_NotifyMessageDelegate;
        public _DHwpCtrlEvents_OnMouseLButtonDownEventHandler m_OnMouseLButtonDownDelegate;
        public _DHwpCtrlEvents_OnScrollEventHandler m_OnScrollDelegate;
        public _DHwpCtrlEvents_OnMouseLButtonUpEventHandler m_OnMouseLButtonUpDelegate;
        /// <summary>
        /// Holds the Advise cookie for this sink, which the provider reads back when it unadvises.
        /// </summary>
        public int m_dwCookie;

        public void NotifyMessage(string a, int b, int c)
        {
            if (m_NotifyMessageDelegate != null)
            {
                m_NotifyMessageDelegate.Invoke(a, b, c);
            }

        } // NotifyMessage()

        public void OnMouseLButtonDown(int a, int b)
        {
            if (m_OnMouseLButtonDownDelegate != null)
            {
                m_OnMouseLButtonDownDelegate.Invoke(a, b);
            }

        } // OnMouseLButtonDown()

        public void OnScroll(int a, int b)
        {
            if (m_OnScrollDelegate != null)
            {
                m_OnScrollDelegate.Invoke(a, b);
            }

        } // OnScroll()

        public void OnMouseLButtonUp(int a, int b)
        {
            if (m_OnMouseLButtonUpDelegate != null)
            {
                m_OnMouseLButtonUpDelegate.Invoke(a, b);
            }

        } // OnMouseLButtonUp()

        /// <summary>
        /// Constructor.
        /// </summary>
        internal _DHwpCtrlEvents_SinkHelper()
        {
            // Zero and null match the field defaults, and a delegate stays null unless the
            // provider assigns it.
            m_dwCookie = 0;

            m_NotifyMessageDelegate = null;
            m_OnMouseLButtonDownDelegate = null;
            m_OnScrollDelegate = null;
            m_OnMouseLButtonUpDelegate = null;

        } // _DHwpCtrlEvents_SinkHelper()

    } // class _DHwpCtrlEvents_SinkHelper
} // namespace
