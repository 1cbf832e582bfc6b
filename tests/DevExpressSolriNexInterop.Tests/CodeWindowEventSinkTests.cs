/*
 * Tests that CodeWindowEventSink finds the connection point for the window events through the code
 * window, advises itself there, and raises NewView and CloseView as the window calls it. It must
 * keep doing so until Disconnect unadvises with the cookie it was given. A fake window serves as
 * its own container and connection point and records the advised sink and the cookie it gets back.
 */
using System;
using System.Collections.Generic;
using DevExpress.SolriNex.Interop.OLE;
using DevExpress.SolriNex.Interop.VSIP.Helpers;
using Microsoft.VisualStudio.TextManager.Interop;
using Xunit;

namespace DevExpressSolriNexInterop.Tests
{
  public class CodeWindowEventSinkTests
  {
    // A code window that is its own connection point for the window events, as the host's is found through
    // IConnectionPointContainer.
    private class Window : IVsCodeWindow, IConnectionPointContainer, IConnectionPoint
    {
      public object Sink;
      public uint Unadvised;

      /// <summary>
      /// Only the IVsCodeWindowEvents interface id gets a connection point; any other id gets null
      /// and a failing HRESULT.
      /// </summary>
      public int FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
      {
        ppCP = riid == typeof(IVsCodeWindowEvents).GUID ? this : null;
        return ppCP == null ? unchecked((int)0x80040200) : 0;
      }
      /// <summary>
      /// Keeps the sink and hands back cookie 7, so the test can check that Unadvise receives that
      /// same value.
      /// </summary>
      public int Advise(object pUnkSink, out uint pdwCookie) { Sink = pUnkSink; pdwCookie = 7; return 0; }
      public int Unadvise(uint dwCookie) { Unadvised = dwCookie; Sink = null; return 0; }
      /// <summary>
      /// These members are never called in this test, and any call into them would throw.
      /// </summary>
      public int EnumConnectionPoints(out IntPtr ppEnum) { throw new NotSupportedException(); }
      public int GetConnectionInterface(out Guid pIID) { throw new NotSupportedException(); }
      public int GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { throw new NotSupportedException(); }
      public int SetBuffer(IVsTextLines pBuffer) { throw new NotSupportedException(); }
      public int GetBuffer(out IVsTextLines ppBuffer) { throw new NotSupportedException(); }
      public int GetPrimaryView(out IVsTextView ppView) { throw new NotSupportedException(); }
      public int GetSecondaryView(out IVsTextView ppView) { throw new NotSupportedException(); }
      public int SetViewClassID(ref Guid clsidView) { throw new NotSupportedException(); }
      public int GetViewClassID(out Guid pclsidView) { throw new NotSupportedException(); }
      public int SetBaseEditorCaption(string[] pszBaseEditorCaption) { throw new NotSupportedException(); }
      public int GetEditorCaption(READONLYSTATUS dwReadOnly, out string pbstrEditorCaption) { throw new NotSupportedException(); }
      public int Close() { throw new NotSupportedException(); }
      public int GetLastActiveView(out IVsTextView ppView) { throw new NotSupportedException(); }
    }

    [Fact]
    public void ConnectedSinkRelaysTheWindowsEventsUntilDisconnected()
    {
      var window = new Window();
      var sink = new CodeWindowEventSink(window);
      var events = new List<string>();
      sink.NewView += view => events.Add("new");
      sink.CloseView += view => events.Add("close");

      Assert.True(sink.Connect());
      // The object given to Advise must implement IVsCodeWindowEvents; calling it directly plays
      // the host's part in raising the events.
      var windowEvents = (IVsCodeWindowEvents)window.Sink;
      windowEvents.OnNewView(null);
      windowEvents.OnCloseView(null);
      sink.Disconnect();

      // Each handler ran once, in the order the window raised the events.
      Assert.Equal(new[] { "new", "close" }, events);
      // Disconnect passed back the cookie from Advise, and the fake then cleared the sink it held.
      Assert.Equal(7u, window.Unadvised);
      Assert.Null(window.Sink);
    }
  }
}
