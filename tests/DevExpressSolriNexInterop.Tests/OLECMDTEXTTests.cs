/*
 * Writes an OLECMDTEXT with flags 1 and a four-character text buffer into unmanaged memory. It
 * then checks that GetText starts empty, SetText truncates to the buffer and sets cwActual,
 * GetFlags keeps the flags, and SetText rejects null.
 */
using System;
using System.Runtime.InteropServices;
using DevExpress.SolriNex.Interop.OLE;
using Xunit;

namespace DevExpressSolriNexInterop.Tests
{
  public class OLECMDTEXTTests
  {
    [Fact]
    public void SetTextTruncatesToTheBufferAndGetTextReadsItBack()
    {
      const int cwBuf = 4;
      // Two bytes per UTF-16 character of the text buffer.
      int size = Marshal.SizeOf(typeof(OLECMDTEXT)) + cwBuf * 2;
      IntPtr p = Marshal.AllocHGlobal(size);
      try
      {
        Marshal.StructureToPtr(new OLECMDTEXT { cmdtextf = 1, cwBuf = cwBuf }, p, false);
        Assert.Equal(string.Empty, OLECMDTEXT.GetText(p));

        OLECMDTEXT.SetText(p, "Format");

        // Six characters go into a buffer of four, and three come back.
        Assert.Equal("For", OLECMDTEXT.GetText(p));
        Assert.Equal(4u, ((OLECMDTEXT)Marshal.PtrToStructure(p, typeof(OLECMDTEXT))).cwActual);
        Assert.Equal(1, (int)OLECMDTEXT.GetFlags(p));
        Assert.Throws<ArgumentNullException>(() => OLECMDTEXT.SetText(p, null));
      }
      finally
      {
        Marshal.FreeHGlobal(p);
      }
    }
  }
}
