/*
 * Reads characters from a Visual Studio IVsTextStream as a TextReader, limited to a window from a
 * start position to an end position capped at the stream's size. Read(char[], int, int) is the
 * only member that reads text: it copies into unmanaged memory through IVsTextStream.GetStream,
 * routing that call through SolriNex.Synchronization when required. Single-character Read and Peek
 * draw from a 2048-character buffer refilled by that method. OffsetSubStream moves the whole
 * window to a line and column.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualStudio.TextManager.Interop;

namespace DevExpress.SolriNex.Core {
    internal class VSTextStreamReader : TextReader {
        private const int BUFFER_SIZE = 2048;

        private IVsTextStream _VsTextStream;
        private int _StartPosition;
        private int _Position;
        /// <summary>
        /// Exclusive end offset; reads stop once _Position reaches it.
        /// </summary>
        private int _EndPosition;
        /// <summary>
        /// _BufferPosition and _BufferLength mark the unread part of _Buffer; when they are equal
        /// the buffer is used up and the next Read or Peek refills it.
        /// </summary>
        private int _BufferPosition;
        private int _BufferLength;
        private char[] _Buffer = new char[BUFFER_SIZE];

        /// <summary>
        /// Covers the whole stream from offset 0; if GetSize fails the end is 0 and every read
        /// returns nothing.
        /// </summary>
        public VSTextStreamReader(IVsTextStream stream) {
            SetStream(stream);
            SetEndPosition(GetSize());
        }

        public VSTextStreamReader(IVsTextStream stream, int position, int length) {
            SetStream(stream);
            SetInitialPositions(position, length);
        }

        public VSTextStreamReader(VSTextStreamReader reader, int position, int length) {
            if (reader == null)
                throw new ArgumentNullException("reader");
            SetStream(reader._VsTextStream);
            SetInitialPositions(position, length);
        }

        private int ReadBuffer() {
            _BufferLength = Read(_Buffer, 0, _Buffer.Length);
            _BufferPosition = 0;
            return _BufferLength;
        }

        /// <summary>
        /// A negative value leaves the current end unchanged; otherwise the end is capped at the
        /// stream size, so a window running past the text is cut to its end.
        /// </summary>
        private void SetEndPosition(int value) {
            if (value < 0)
                return;
            _EndPosition = Math.Min(value, GetSize());
        }

        /// <summary>
        /// A negative start is clamped to 0 before the end is computed, so position -5 with length
        /// 10 gives the window 0 to 10.
        /// </summary>
        private void SetInitialPositions(int position, int length) {
            if (position < 0)
                position = 0;
            _StartPosition = position;
            _Position = position;
            SetEndPosition(position + length);
        }

        /// <summary>
        /// A failing HRESULT is logged and treated as a size of 0.
        /// </summary>
        private int GetSize() {
            int size;
            int hResult = _VsTextStream.GetSize(out size);
            if (DevExpress.ZenmeRix.Win32.HResult.Failed(hResult)) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned from call to IVsTextStream.GetSize().", new object[] { hResult });
                size = 0;
            }
            return size;
        }

        private void SetStream(IVsTextStream stream) {
            if (stream == null)
                throw new ArgumentNullException("stream");
            _VsTextStream = stream;
        }

        /// <summary>
        /// Line and column are 1-based and converted to the 0-based indexes the stream expects.
        /// Start, current and end positions shift by the same delta, so the window keeps its
        /// length: a 100–150 window moved to position 300 becomes 300–350, still capped at the
        /// stream size. On failure the window is left as it was.
        /// </summary>
        public void OffsetSubStream(int line, int offset) {
            lock (this) {
                int lineIndex = line - 1;
                int columnIndex = offset - 1;
                int position;
                int hResult = _VsTextStream.GetPositionOfLineIndex(lineIndex, columnIndex, out position);
                if (DevExpress.ZenmeRix.Win32.HResult.Failed(hResult)) {
                    DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned from call to IVsTextStream.GetPositionOfLineIndex({1}, {2})", new object[] { hResult, lineIndex, columnIndex });
                    return;
                }
                int delta = position - _StartPosition;
                _StartPosition += delta;
                _Position += delta;
                SetEndPosition(_EndPosition + delta);
            }
        }

        /// <summary>
        /// Refills through ReadBuffer only when the buffer is used up, and returns -1 once the
        /// window is exhausted; for a 5000-character window the refills return 2048, 2048, 904 and
        /// then 0.
        /// </summary>
        public override int Peek() {
            if (_BufferPosition == _BufferLength && ReadBuffer() == 0)
                return -1;
            return _Buffer[_BufferPosition];
        }

        public override int Read() {
            if (_BufferPosition == _BufferLength && ReadBuffer() == 0)
                return -1;
            return _Buffer[_BufferPosition++];
        }

        /// <summary>
        /// Holds the reader lock and the text stream's buffer lock for the whole copy, and releases
        /// the buffer lock in finally on every return path; count is cut to what remains of the
        /// window.
        /// </summary>
        public override int Read(char[] buffer, int index, int count) {
            lock (this) {
                _VsTextStream.LockBuffer();
                try {
                    if (_Position >= _EndPosition)
                        return 0;
                    if (_Position + count > _EndPosition)
                        count = _EndPosition - _Position;

                    // Reserves room for count UTF-16 characters plus a terminating zero, written
                    // at byte offset count * 2 so that PtrToStringUni knows where the text ends.
                    IntPtr destination = Marshal.AllocCoTaskMem((count + 1) * 2);
                    try {
                        Marshal.WriteInt16(destination, count * 2, 0);
                        int hResult = 0;
                        // The stream call is run through SolriNex.Synchronization when it reports
                        // InvokeRequired, with the result returned through ReadInvoker.
                        if (SolriNex.Synchronization.InvokeRequired) {
                            ReadInvoker invoker = new ReadInvoker(_VsTextStream, _Position, count, destination);
                            SolriNex.Synchronization.Invoke(new MethodInvoker(invoker.GetStream));
                            hResult = invoker.RetVal;
                        }
                        else
                            hResult = _VsTextStream.GetStream(_Position, count, destination);

                        if (DevExpress.ZenmeRix.Win32.HResult.Failed(hResult)) {
                            DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned from call to IVsTextStream.GetStream()", new object[] { hResult });
                            return 0;
                        }

                        // The string stops at the first zero character, so charsRead equals count
                        // unless the copied text itself contains one; the position advances by
                        // charsRead.
                        char[] chars = Marshal.PtrToStringUni(destination).ToCharArray();
                        int charsRead = chars.Length;
                        Array.Copy(chars, 0, buffer, index, charsRead);
                        _Position += charsRead;
                        return charsRead;
                    }
                    finally {
                        Marshal.FreeCoTaskMem(destination);
                    }
                }
                finally {
                    _VsTextStream.UnlockBuffer();
                }
            }
        }

        public int StartPosition {
            get { return _StartPosition; }
        }

        /// <summary>
        /// Carries the GetStream arguments into the delegate run by SolriNex.Synchronization.Invoke
        /// and keeps the HRESULT, which Read takes from RetVal right after Invoke returns.
        /// </summary>
        private class ReadInvoker {
            private IVsTextStream _VsTextStream;
            private int _Position;
            private int _Length;
            private IntPtr _Destination;
            private int _RetVal;

            public ReadInvoker(IVsTextStream vsTextStream, int position, int length, IntPtr destination) {
                _VsTextStream = vsTextStream;
                _Position = position;
                _Length = length;
                _Destination = destination;
            }

            public void GetStream() {
                _RetVal = _VsTextStream.GetStream(_Position, _Length, _Destination);
            }

            public int RetVal {
                get { return _RetVal; }
            }
        }
    }
}
