/*
 * Wraps one editor text buffer (IVsTextLines) behind ITextBuffer. It translates between 1-based
 * SourcePoint/SourceRange coordinates and the editor's 0-based TextSpan coordinates, and clamps
 * invalid coordinates with a logged warning before reads and writes. The constructor registers the
 * object with the buffer's line-change and replace connection points, and with the commit
 * connection point when the version is at most VS2008. Those callbacks classify each edit, push
 * pushable TextEditPoints past new text and forward changing, cancelled, changed and committed
 * events to EventNexus. Formatting tries the internal code-style formatter first, then
 * IVsLanguageTextOps, then a reflection path into the MPF LanguageService classes. Dispose must be
 * called explicitly; it raises Disposing, disposes edit points, unadvises the connection points
 * and drops the buffer reference.
 */
namespace DevExpress.ZenmeRix.TextBuffers {
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using Microsoft.VisualStudio.TextManager.Interop;
    using Microsoft.VisualStudio.Shell.Interop;
    using Microsoft.VisualStudio.OLE.Interop;
    using DevExpress.SolriNex.Core;
    using DevExpress.SolriNex.StructuralParser;
    using DevExpress.ZenmeRix.Undo;
    using DevExpress.ZenmeRix.Win32;
    using Diag = DevExpress.ZenmeRix.Diagnostics.TextBuffers;
    using DevExpress.ZenmeRix.VisualStudio;
    using DevExpress.ZenmeRix.Interop;
    using System.Threading;
    using DevExpress.ZenmeRix.Utils;

    /// <summary>
    /// Implements ITextBuffer together with three editor event sink interfaces, so this same object
    /// is handed to each connection point's Advise call and receives the callbacks below.
    /// </summary>
    internal class TextBuffer : ITextBuffer, IVsTextLinesEvents, IVsTextReplaceEvents, IVsFinalTextChangeCommitEvents {

        /// <summary>
        /// The editor buffer that every read, write and query goes through; Dispose sets it to
        /// null, after which LineCount guards against it and returns 0.
        /// </summary>
        private IVsTextLines m_VsBuffer;
        /// <summary>
        /// Private lock object for Dispose, so only one thread can move m_DisposeState out of
        /// NotDisposed.
        /// </summary>
        private object m_DisposeLock = new object();
        /// <summary>
        /// Null when the buffer exposes no such connection point; then OnChangeLineText is never
        /// advised and Dispose skips the Unadvise.
        /// </summary>
        private IComConnectionPoint m_TextLinesEvents;
        private IComConnectionPoint m_TextReplaceEvents;
        /// <summary>
        /// Only looked up when VSSettings reports a version of at most VS2008; on later versions it
        /// stays null and OnChangesCommitted is never subscribed.
        /// </summary>
        private IComConnectionPoint m_FinalTextChangeCommitEvents;
        /// <summary>
        /// Running document table cookie; GetDocumentInfo and TextBufferLock cast it to uint for
        /// the table's lookup, lock and unlock calls.
        /// </summary>
        private int m_DocCookie;
        private string m_FullName;
        private int m_Index;
        /// <summary>
        /// A nesting counter, not a flag. OnReplace increments it on entry and decrements it in a
        /// finally block, so IsChanging stays true if a changing handler triggers another replace,
        /// and turns false only when the outermost call returns.
        /// </summary>
        private int m_IsChanging;
        /// <summary>
        /// Distinct window frames registered through AddWindow; it holds null rather than an empty
        /// list, which WindowCount reports as zero.
        /// </summary>
        private ArrayList m_Windows;
        private TextBufferUndoManager m_UndoManager;
        /// <summary>
        /// Registered TextEditPoints. AddTextEditPoint creates the list lazily and
        /// RemoveTextEditPoint resets it to null when the last point goes, which is why every
        /// getter tests for null before counting.
        /// </summary>
        private ArrayList m_TextEditPoints;
        /// <summary>
        /// Flags from the most recent OnReplace call; OnChangeLineText reads them to decide whether
        /// an insertion should push edit points.
        /// </summary>
        private REPLACE_TEXT_FLAGS m_ReplaceFlags;
        /// <summary>
        /// Moves from NotDisposed to Disposing to Disposed inside Dispose; any state other than
        /// NotDisposed makes a later Dispose return immediately.
        /// </summary>
        private DisposeState m_DisposeState;

        // LanguageService Reflection
        // Microsoft.VisualStudio.Package.EditArray
        // Microsoft.VisualStudio.Package.LanguageService
        // Microsoft.VisualStudio.Package.Source

        // Types
        private static Type g_EditArrayType;
        /// <summary>
        /// Lazily filled caches, as are the constructor and method caches below. A null entry means
        /// the lookup has not succeeded yet, so the next call repeats it.
        /// </summary>
        private static Type g_LanguageServiceType;
        private static Type g_SourceType;
        private static Type g_TextSpanType;
        private static Type g_VsTextLinesType;
        private static Type g_VsTextViewType;

        // Constructors
        private static ConstructorInfo g_EditArrayConstructor;

        // Methods
        private static MethodInfo g_GetSourceMethod;
        /// <summary>
        /// Filled on first use by GetReformatSpanMethod, GetApplyEditsMethod and GetDisposeMethod;
        /// FormatWithReflection fails when the reformat or apply method cannot be found.
        /// </summary>
        private static MethodInfo g_ReformatSpanMethod;
        private static MethodInfo g_ApplyEditsMethod;
        private static MethodInfo g_DisposeMethod;

        // Events handlers
        private TextBufferDisposingEventHandler m_Disposing;

        // Constructor
        public TextBuffer(int docCookie, string fullName, IVsTextLines buffer) {
            // Only the buffer is checked; docCookie and fullName are stored as given.
            if(buffer == null)
                throw new ArgumentNullException("buffer");

            m_DocCookie = docCookie;
            m_FullName = fullName;
            // m_VsBuffer must be assigned before CreateTextBufferUndoManager runs, because that
            // helper calls GetOleUndoManager, which reads m_VsBuffer.
            m_VsBuffer = buffer;
            // Stays null when the buffer returns no undo manager or a failing HRESULT; both
            // UndoManager properties then return null.
            m_UndoManager = CreateTextBufferUndoManager(this);
            // Advise registers this object as the sink, so the editor calls the explicit interface
            // methods below; a buffer without this connection point is tolerated without logging.
            m_TextLinesEvents = ComUtilities.GetConnectionPoint(m_VsBuffer, typeof(IVsTextLinesEvents));
            if(m_TextLinesEvents != null)
                m_TextLinesEvents.Advise(this);
            m_TextReplaceEvents = ComUtilities.GetConnectionPoint(m_VsBuffer, typeof(IVsTextReplaceEvents));
            if(m_TextReplaceEvents != null)
                m_TextReplaceEvents.Advise(this);
            // When the version check fails, the field keeps its default null and the following
            // null check skips Advise.
            if(SolriNex.VSSettings.VersionAtMost(VisualStudioVersion.VS2008))
                m_FinalTextChangeCommitEvents = ComUtilities.GetConnectionPoint(m_VsBuffer, typeof(IVsFinalTextChangeCommitEvents));
            if(m_FinalTextChangeCommitEvents != null)
                m_FinalTextChangeCommitEvents.Advise(this);
        }

        // Destructor
        ~TextBuffer() {
            // The finalizer passes false, which Dispose(bool) answers by throwing
            // InvalidOperationException; cleanup happens only through the public Dispose, which
            // also suppresses finalization.
            Dispose(false);
        }

        // IDisposable
        private void Dispose(bool disposing) {
            if(!disposing) {
                throw new System.InvalidOperationException("TextBuffer.Finalize() method called by garbage collection. This should never happen.");
            }

            // Concurrent Dispose calls serialize on the lock; any caller that arrives after the
            // first sees a state other than NotDisposed and returns.
            lock(m_DisposeLock) {
                // Was this called from multiple threads?
                if((m_DisposeState != DisposeState.NotDisposed))
                    return;

                // Changes...
                m_DisposeState = DisposeState.Disposing;

                // Dispose
                try {
                    // Fire disposing event...
                    if(m_Disposing != null) {
                        // Handlers run inside the lock while the state is Disposing and before
                        // anything is torn down, so the buffer and edit points are still reachable
                        // from them.
                        m_Disposing(new TextBufferDisposingEventArgs(this));
                        m_Disposing = null; // Just in case an extension doesn't unadvise from the event.
                    }
                    // Nuke text edit points...
                    DisposeTextEditPoints();
                    // Unadvise events...
                    if(m_TextLinesEvents != null) {
                        // Each connection point is nulled right after its Unadvise, so no
                        // registration is kept once the sink is detached.
                        m_TextLinesEvents.Unadvise();
                        m_TextLinesEvents = null;
                    }
                    if(m_TextReplaceEvents != null) {
                        m_TextReplaceEvents.Unadvise();
                        m_TextReplaceEvents = null;
                    }
                    if(m_FinalTextChangeCommitEvents != null) {
                        m_FinalTextChangeCommitEvents.Unadvise();
                        m_FinalTextChangeCommitEvents = null;
                    }
                    // Finally!
                    m_UndoManager = null;
                    // The buffer reference is cleared last. The finally below sets Disposed even
                    // if a handler or an Unadvise throws; the exception still propagates, and a
                    // later Dispose returns early.
                    m_VsBuffer = null;
                }
                finally {
                    // Changes...
                    m_DisposeState = DisposeState.Disposed;
                }
            }
        }

        private void DisposeTextEditPoints() {
            if(m_TextEditPoints == null)
                return;

            // Walks backward by index, so if a point's Dispose calls RemoveTextEditPoint, removing
            // the current entry does not shift the entries still to be visited.
            for (int i = m_TextEditPoints.Count - 1; i >= 0; i--)
                ((TextEditPoint)m_TextEditPoints[i]).Dispose();
        }

        // Create an undo manager...
        private TextBufferUndoManager CreateTextBufferUndoManager(TextBuffer buffer) {
            // The OLE undo manager is only probed here: when it is null, no TextBufferUndoManager
            // is created.
            IOleUndoManager undoManager = buffer.GetOleUndoManager();
            if(undoManager == null)
                return null;
            return new TextBufferUndoManager(this);
        }

        private CoordinateCorrection CorrectCoordinate(int line, int offset, out int newLine, out int newOffset) {
            newLine = line;
            newOffset = offset;
            if(line < 1) {
                newLine = 1;
                newOffset = 1;
                return CoordinateCorrection.LineTooLow;
            }
            if(line > LineCount) {
                newLine = LineCount;
                newOffset = GetLineLength(newLine) + 1;
                return CoordinateCorrection.LineTooHigh;
            }
            if(offset < 1) {
                newOffset = 1;
                return CoordinateCorrection.OffsetTooLow;
            }
            // The maximum is length + 1 because offsets are 1-based and a position may sit just
            // past the last character; for a 5-character line, offsets 1 to 6 are valid and offset
            // 9 becomes 6.
            int lineLength = GetLineLength(newLine) + 1;
            if(offset > lineLength) {
                newOffset = lineLength;
                return CoordinateCorrection.OffsetTooHigh;
            }
            return CoordinateCorrection.None;
        }

        /// <summary>
        /// Runs CorrectCoordinate on one point and logs a warning with a stack trace that names the
        /// point ("Starting" or "Ending") and its before and after values. It then writes the
        /// result back through the ref parameters; None logs nothing.
        /// </summary>
        private void CorrectCoordinateAndReport(string coordinateSpecifier, ref int line, ref int offset) {
            int newLine;
            int newOffset;
            CoordinateCorrection coordinateCorrection = CorrectCoordinate(line, offset, out newLine, out newOffset);
            switch (coordinateCorrection) {
                case CoordinateCorrection.LineTooLow:
                    Diag.Log.SendWarningWithStackTrace("{0} line coordinate is too low. Changed line from {1} to {2} and offset from {3} to {4}.", coordinateSpecifier, line, newLine, offset, newOffset);
                    break;
                case CoordinateCorrection.LineTooHigh:
                    Diag.Log.SendWarningWithStackTrace("{0} line coordinate is too high. Changed line from {1} to {2} and offset from {3} to {4}.", coordinateSpecifier, line, newLine, offset, newOffset);
                    break;
                case CoordinateCorrection.OffsetTooLow:
                    Diag.Log.SendWarningWithStackTrace("{0} offset coordinate is too low. Changed offset from {1} to {2}.", coordinateSpecifier, offset, newOffset);
                    break;
                case CoordinateCorrection.OffsetTooHigh:
                    Diag.Log.SendWarningWithStackTrace("{0} offset coordinate is too high. Changed offset from {1} to {2}.", coordinateSpecifier, offset, newOffset);
                    break;
            }

            // Written back unconditionally; when nothing was corrected, newLine and newOffset
            // equal the inputs.
            line = newLine;
            offset = newOffset;
        }

        // Use to correct coordinates...
        private void CorrectCoordinatesAndReport(ref int startLine, ref int startOffset, ref int endLine, ref int endOffset) {
            // Each end is clamped on its own first, so the order comparison below works on
            // in-range values.
            CorrectCoordinateAndReport("Starting", ref startLine, ref startOffset);
            CorrectCoordinateAndReport("Ending", ref endLine, ref endOffset);
            // Flip points if they are misordered...
            if(startLine > endLine || (startLine == endLine && startOffset > endOffset)) {
                // The log arguments are taken before the swap, so {0},{1} is the original start.
                // Example: start (5,3) and end (2,1) become start (2,1) and end (5,3); equal
                // points are left alone and give an empty range.
                Diag.Log.SendWarningWithStackTrace("Coordinates ordered incorrectly. Changed start from {0},{1} to {2},{3} and end from {2},{3} to {0},{1}.", startLine, startOffset, endLine, endOffset);
                int tempLine = startLine;
                int tempOffset = startOffset;
                startLine = endLine;
                startOffset = endOffset;
                endLine = tempLine;
                endOffset = tempOffset;
            }
        }

        // Use to correct SourceRange...
        private SourceRange CorrectRangeAndReport(SourceRange range) {
            // Copies the coordinates into locals because ref arguments need variables, then builds
            // a new SourceRange from the corrected values; the input range is only read.
            int startLine = range.Start.Line;
            int startOffset = range.Start.Offset;
            int endLine = range.End.Line;
            int endOffset = range.End.Offset;
            CorrectCoordinatesAndReport(ref startLine, ref startOffset, ref endLine, ref endOffset);
            return new SourceRange(startLine, startOffset, endLine, endOffset);
        }

        // Get the text from a LINEDATA structure...
        private string GetText(LINEDATA lineData) {
            // A null text pointer gives an empty string. Otherwise exactly iLength UTF-16
            // characters are copied from editor memory, so the line data must not be released
            // until this returns.
            if (lineData.pszText == IntPtr.Zero)
                return string.Empty;
            char[] buffer = new char[lineData.iLength];
            Marshal.Copy(lineData.pszText, buffer, 0, lineData.iLength);
            return new string(buffer);
        }
        // Get all text edit points...
        private TextEditPoint[] GetAllTextEditPoints() {
            // These getters return new arrays, not the list, so callers can move or dispose
            // points, which may change m_TextEditPoints, while iterating the result. A null or
            // empty list gives a zero-length array.
            if(m_TextEditPoints == null || m_TextEditPoints.Count == 0)
                return new TextEditPoint[0];

            return (TextEditPoint[])m_TextEditPoints.ToArray(typeof(TextEditPoint));
        }
        // Get text edit points within a SourceRange...
        private TextEditPoint[] GetTextEditPoints(SourceRange range) {
            if (m_TextEditPoints == null || m_TextEditPoints.Count == 0)
                return new TextEditPoint[0];

            ArrayList points = new ArrayList(m_TextEditPoints.Count);
            foreach (TextEditPoint point in m_TextEditPoints) {
                // Inclusion is decided by SourceRange.Contains on each point's SourcePoint; the
                // two-point overload builds a range and delegates here.
                if (range.Contains(point.SourcePoint))
                    points.Add(point);
            }
            return (TextEditPoint[])points.ToArray(typeof(TextEditPoint));
        }
        // Get text edit points within a start and end point...
        private TextEditPoint[] GetTextEditPoints(SourcePoint start, SourcePoint end) {
            return GetTextEditPoints(new SourceRange(start, end));
        }
        // Get text edit points on a line...
        private TextEditPoint[] GetTextEditPoints(int line) {
            if (m_TextEditPoints == null || m_TextEditPoints.Count == 0)
                return new TextEditPoint[0];

            ArrayList points = new ArrayList(m_TextEditPoints.Count);
            foreach (TextEditPoint point in m_TextEditPoints) {
                // Matches on Line only; the offset is ignored.
                if (point.Line == line)
                    points.Add(point);
            }
            return (TextEditPoint[])points.ToArray(typeof(TextEditPoint));
        }
        // Get text edit points on a point...
        private TextEditPoint[] GetTextEditPoints(SourcePoint point) {
            if (m_TextEditPoints == null || m_TextEditPoints.Count == 0)
                return new TextEditPoint[0];

            ArrayList points = new ArrayList(m_TextEditPoints.Count);
            foreach (TextEditPoint p in m_TextEditPoints) {
                // Exact position match through SourcePoint's == operator.
                if (p.SourcePoint == point)
                    points.Add(p);
            }
            return (TextEditPoint[])points.ToArray(typeof(TextEditPoint));
        }

        // Get all pushable text edit points...
        private TextEditPoint[] GetAllPushableTextEditPoints() {
            if (m_TextEditPoints == null || m_TextEditPoints.Count == 0)
                return new TextEditPoint[0];

            ArrayList points = new ArrayList(m_TextEditPoints.Count);
            foreach (TextEditPoint point in m_TextEditPoints) {
                // The pushable overloads repeat the filters above with an extra IsPushable test;
                // OnChangeLineText uses the range overload to move points past new text.
                if (point.IsPushable)
                    points.Add(point);
            }
            return (TextEditPoint[])points.ToArray(typeof(TextEditPoint));
        }
        // Get pushable text edit points within a SourceRange...
        private TextEditPoint[] GetPushableTextEditPoints(SourceRange range) {
            if (m_TextEditPoints == null || m_TextEditPoints.Count == 0)
                return new TextEditPoint[0];

            ArrayList points = new ArrayList(m_TextEditPoints.Count);
            foreach (TextEditPoint point in m_TextEditPoints) {
                if (point.IsPushable && range.Contains(point.SourcePoint))
                    points.Add(point);
            }
            return (TextEditPoint[])points.ToArray(typeof(TextEditPoint));
        }
        // Get pushable text edit points within a start and end point...
        private TextEditPoint[] GetPushableTextEditPoints(SourcePoint start, SourcePoint end) {
            return GetPushableTextEditPoints(new SourceRange(start, end));
        }
        // Get pushable text edit points on a line...
        private TextEditPoint[] GetPushableTextEditPoints(int line) {
            if (m_TextEditPoints == null || m_TextEditPoints.Count == 0)
                return new TextEditPoint[0];

            ArrayList points = new ArrayList(m_TextEditPoints.Count);
            foreach (TextEditPoint point in m_TextEditPoints) {
                if (point.IsPushable && point.Line == line)
                    points.Add(point);
            }
            return (TextEditPoint[])points.ToArray(typeof(TextEditPoint));
        }
        // Get pushable text edit points on a point...
        private TextEditPoint[] GetPushableTextEditPoints(SourcePoint point) {
            if (m_TextEditPoints == null || m_TextEditPoints.Count == 0)
                return new TextEditPoint[0];

            ArrayList points = new ArrayList(m_TextEditPoints.Count);
            foreach (TextEditPoint p in m_TextEditPoints) {
                if (p.IsPushable && p.SourcePoint == point)
                    points.Add(p);
            }
            return (TextEditPoint[])points.ToArray(typeof(TextEditPoint));
        }

        private static TextSpan TextSpanFromSourceRange(SourceRange range) {
            TextSpan span = new TextSpan();
            span.iStartLine = range.Start.Line - 1;
            span.iStartIndex = range.Start.Offset - 1;
            span.iEndLine = range.End.Line - 1;
            span.iEndIndex = range.End.Offset - 1;
            return span;
        }

        /// <summary>
        /// The list is created on the first add; duplicates are not checked, so a point added twice
        /// is held twice.
        /// </summary>
        internal void AddTextEditPoint(TextEditPoint textEditPoint) {
            if (m_TextEditPoints == null)
                m_TextEditPoints = new ArrayList();
            m_TextEditPoints.Add(textEditPoint);
        }

        /// <summary>
        /// Removes one occurrence and resets the list to null when it empties, keeping the
        /// null-means-none convention the getters rely on.
        /// </summary>
        internal void RemoveTextEditPoint(TextEditPoint textEditPoint) {
            m_TextEditPoints.Remove(textEditPoint);
            if (m_TextEditPoints.Count == 0)
                m_TextEditPoints = null;
        }

        // ITextBuffer implementation...
        internal IVsTextLines VsBuffer {
            // Null after Dispose.
            get { return m_VsBuffer; }
        }

        public override bool Equals(object obj) {
            // A TextDocument argument is compared through that document's own Equals against this
            // buffer; anything else falls back to object's reference equality.
            if(obj is TextDocument)
                return ((TextDocument)obj).Equals(this);
            return base.Equals(obj);
        }

        public override int GetHashCode() {
            // Reference-based hash from object, matching the reference-equality fallback in
            // Equals.
            return base.GetHashCode();
        }

        /// <summary>
        /// Set full name of the buffer.
        /// </summary>
        /// <param name="value">The new full name.</param>
        public void SetFullName(string value) {
            m_FullName = value;
        }
        /// <summary>
        /// Set index of the buffer.
        /// </summary>
        /// <param name="value">The new index.</param>
        public void SetIndex(int value) {
            m_Index = value;
        }
        /// <summary>
        /// Add window to known windows.
        /// </summary>
        /// <param name="frame">The window to add.</param>
        [CLSCompliant(false)]
        public void AddWindow(IVsWindowFrame frame) {
            // Creates the list on first use; later calls skip a frame that is already present, so
            // each frame is counted once in WindowCount.
            if(m_Windows == null) {
                m_Windows = new ArrayList();
                m_Windows.Add(frame);
            }
            else if(!m_Windows.Contains(frame))
                m_Windows.Add(frame);
        }
        /// <summary>
        /// Remove window from known windows.
        /// </summary>
        /// <param name="frame">The window to remove.</param>
        [CLSCompliant(false)]
        public void RemoveWindow(IVsWindowFrame frame) {
            if(m_Windows != null) {
                // Removing an unknown frame has no effect; a list that becomes empty goes back to
                // null.
                m_Windows.Remove(frame);
                if(m_Windows.Count == 0) 
                    m_Windows = null;
            }
        }

        public IVsLanguageInfo GetVsLanaguageInfo() {
            // An empty language service ID, including the Empty returned when GetLanguageServiceID
            // fails, returns null before the service is queried.
            Guid langID = LanguageServiceId;
            if(langID == Guid.Empty)
                return null;
            return VisualStudioServices.QueryLanguageService(langID);
        }

        public IOleUndoManager GetOleUndoManager() {
            IOleUndoManager undoManager;
            // A failure is logged and mapped to null; the constructor relies on this to decide
            // whether to create a TextBufferUndoManager.
            int hResult = m_VsBuffer.GetUndoManager(out undoManager);
            if(HResult.Failed(hResult)) {
                Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned from IVsTextLines.GetUndoManager().", hResult);
                return null;
            }
            return undoManager;
        }

        public TextView[] GetTextViews() {
            return SolriNex.TextViews.GetTextViewsForBuffer(m_VsBuffer);
        }

        public int DocCookie {
            get { return m_DocCookie; }
        }
        public TextBufferUndoManager UndoManager {
            get { return m_UndoManager; }
        }
        // ITextBuffer...
        public void Dispose() {
            // Runs the cleanup through Dispose(true); suppressing finalization keeps the throwing
            // finalizer path from running for an object that was disposed this way.
            Dispose(true);
            // Take yourself off the Finalization queue to prevent further cleanup...
            GC.SuppressFinalize(this);
        }

        // IVsTextLinesEvents
        void IVsTextLinesEvents.OnChangeLineText(TextLineChange[] pTextLineChange, int fLast) {
            // A null or empty change array is logged and ignored; only the first TextLineChange is
            // examined, even if more are passed.
            if(pTextLineChange == null || pTextLineChange.Length == 0) {
                Diag.Log.SendErrorWithStackTrace("IVsTextLinesEvents.OnChangeLineText() called with invalid 'pTextLineChange' parameter.");
                return;
            }
            // The undo monitor is notified before any classification or event, once per valid
            // callback.
            SolriNex.UndoMonitor.TextBufferChanged(this);
            var change = pTextLineChange[0];
            // New change...
            SourceRange oldRange = new SourceRange(change.iStartLine + 1, change.iStartIndex + 1, change.iOldEndLine + 1, change.iOldEndIndex + 1);
            // One is added to each editor coordinate. Both ranges share the start; the old range
            // ends where the removed text ended and the new range where the inserted text ends.
            SourceRange newRange = new SourceRange(change.iStartLine + 1, change.iStartIndex + 1, change.iNewEndLine + 1, change.iNewEndIndex + 1);
            // Change type...
            TextChangeType changeType;
            if(!newRange.IsPoint) {
                if(oldRange.IsPoint)
                    changeType = TextChangeType.Insertion;
                else
                    changeType = TextChangeType.Replacement;
            }
            else if(!oldRange.IsPoint)
                changeType = TextChangeType.Deletion;
            else
                changeType = TextChangeType.None;

            // Text Edit Point adjustment...
            if(!SolriNex.Documents.Formatting) {
                // Push pushable edit points that lie inside the new text to its end. This happens
                // for replacements, and for insertions only when the flags from the latest
                // OnReplace mark typing. It is skipped while Format has SolriNex.Documents in
                // formatting mode.
                if((((m_ReplaceFlags & REPLACE_TEXT_FLAGS.RTF_INSERT_TYPING) == REPLACE_TEXT_FLAGS.RTF_INSERT_TYPING && changeType == TextChangeType.Insertion)) || changeType == TextChangeType.Replacement)
                    // Push text edit points within new range...
                    foreach(TextEditPoint point in GetPushableTextEditPoints(newRange))
                        point.Move(newRange.End);

            }
            // Fire event...
            string text = GetText(newRange);
            // The text is read back after the edit, so it is what now lies in newRange. For a
            // deletion newRange is a point, and no inserted text is read.
            EventNexus.OnTextBufferChanged(new TextBufferChangedEventArgs(this, changeType, oldRange, newRange, text));
        }
        /// <summary>
        /// Line attribute changes are accepted and ignored; no event is raised.
        /// </summary>
        void IVsTextLinesEvents.OnChangeLineAttributes(int iFirstLine, int iLastLine) {
        }
        private string GetNewText(ChangeInput changeInput) {
            // A zero length or a null pointer both mean nothing is being inserted. Otherwise
            // m_iNewLen characters are copied, with no reliance on a terminator.
            if(changeInput.m_iNewLen == 0 || changeInput.m_pszNewText == IntPtr.Zero)
                return string.Empty;
            int newLen = changeInput.m_iNewLen;
            char[] buffer = new char[newLen];
            Marshal.Copy(changeInput.m_pszNewText, buffer, 0, newLen);
            return new String(buffer);
        }

        // IVsTextReplaceEvents Implementation...
        int IVsTextReplaceEvents.OnReplace(ChangeInput[] lpCI) {
            // Incremented before validation, so the finally block balances it on every return
            // path, including the early return for bad input.
            m_IsChanging++;
            try {
                if(lpCI == null || lpCI.Length == 0) {
                    Diag.Log.SendErrorWithStackTrace("IVsTextReplaceEvents.OnReplace() called with invalid 'lpCI' parameter.");
                    // Bad input is logged but still answered with S_OK, so the edit proceeds.
                    return HResult.S_OK;
                }

                ChangeInput changeInput = lpCI[0];
                // Kept until the next OnReplace; OnChangeLineText tests it for RTF_INSERT_TYPING
                // when classifying an insertion.
                m_ReplaceFlags = (REPLACE_TEXT_FLAGS)changeInput.m_dwFlags;
                TextSpan delSpan = changeInput.m_DelSpan;
                string newString = GetNewText(changeInput);
                // The deleted span is converted to 1-based; a span whose start equals its end is a
                // point.
                SourceRange range = new SourceRange(delSpan.iStartLine + 1, delSpan.iStartIndex + 1, delSpan.iEndLine + 1, delSpan.iEndIndex + 1);
                // Change type...
                TextChangeType changeType;
                // Unlike OnChangeLineText, the kind is decided from the incoming string. "x" typed
                // over an empty span is Insertion, and "x" over a selection is Replacement. An
                // empty string over a selection is Deletion, and empty over empty is None.
                if(newString.Length > 0) {
                    if(range.IsPoint)
                        changeType = TextChangeType.Insertion;
                    else
                        changeType = TextChangeType.Replacement;
                }
                else if (!range.IsPoint)
                    changeType = TextChangeType.Deletion;
                else
                    changeType = TextChangeType.None;
                string text = null;
                // The text about to be removed is read before the edit takes place; if the read
                // fails, an empty string is used rather than skipping the notification.
                if(HResult.Failed(m_VsBuffer.GetLineText(delSpan.iStartLine, delSpan.iStartIndex, delSpan.iEndLine, delSpan.iEndIndex, out text)))
                    text = string.Empty;

                // Fire event...
                TextBufferChangingEventArgs a = new TextBufferChangingEventArgs(this, changeType, range, text, newString);
                // Handlers receive both the old text and the new string and may set Cancel.
                EventNexus.OnTextBufferChanging(a);

                if(a.Cancel) {
                    EventNexus.OnTextBufferChangeCancelled(new TextBufferChangeCancelledEventArgs(this, changeType, range, text, newString));
                    // A cancelled change raises its own event and then returns a fixed code with
                    // the high bit set, which marks a failing HRESULT, instead of S_OK.
                    return unchecked((int)0x80040103);
                }

                return HResult.S_OK;
            } finally {
                m_IsChanging--;
            }
        }

        // IVsFinalTextChangeCommitEvents
        void IVsFinalTextChangeCommitEvents.OnChangesCommitted(uint dwGestureFlags, TextSpan[] ptsChanged) {
            // Forwards only the first changed span, converted to 1-based, with the gesture flags
            // cast to ChangeCommitGestureFlags.
            TextSpan span = ptsChanged[0];
            EventNexus.OnTextBufferChangesCommitted(new TextBufferChangesCommittedEventArgs(this, (ChangeCommitGestureFlags)dwGestureFlags, new SourceRange(span.iStartLine + 1, span.iStartIndex + 1, span.iEndLine + 1, span.iEndIndex + 1)));
        }

        public ITextBufferLock AddLock() {
            // The returned object already holds an edit lock on the document; the caller gives it
            // back with Release.
            return new TextBufferLock(this);
        }

        public int GetLineLength(int line) {
            // An out-of-range line is logged and reports length 0, which makes CorrectCoordinate
            // allow only offset 1 on it.
            if(line < 1 || line > LineCount) {
                Diag.Log.SendErrorWithStackTrace("ITextBuffer.GetLineLength() called with invalid 'line' parameter: {0}", line);
                return 0;
            }
            int length;
            // The editor takes 0-based line indexes, hence line - 1.
            int hResult = m_VsBuffer.GetLengthOfLine(line - 1, out length);
            if(HResult.Failed(hResult)) {
                Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextLines.GetLengthOfLine().", hResult);
                return 0;
            }
            return length;
        }
        public string GetLine(int line) {
            // When SolriNex.Synchronization reports InvokeRequired, the line is read through
            // GetText from offset 1 to length + 1 instead of the GetLineData/ReleaseLineData pair.
            // That path clamps a bad line with a warning instead of returning empty.
            if(SolriNex.Synchronization.InvokeRequired)
                return GetText(line, 1, line, GetLineLength(line) + 1);
            if(line < 1 || line > LineCount) {
                Diag.Log.SendErrorWithStackTrace("'line' ({0}) is less than 1 or greater than line count ({1})", line, LineCount);
                return string.Empty;
            }
            LINEDATA[] buffer = new LINEDATA[1];
            int index = line - 1;
            // GetLineData hands out editor-owned line memory that has to be returned with
            // ReleaseLineData; the finally block releases it even if copying throws.
            int hResult = m_VsBuffer.GetLineData(index, buffer, null);
            if(HResult.Failed(hResult)) {
                Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextLines.GetLineData().", hResult);
                return string.Empty;
            }
            string text = string.Empty;
            try {
                LINEDATA lineData = buffer[0];
                text = GetText(lineData);
            }
            finally {
                hResult = m_VsBuffer.ReleaseLineData(buffer);
                if(HResult.Failed(hResult))
                    Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextLines.ReleaseLineData().", hResult);
            }
            return text;
        }
        public string GetText(int startLine, int startOffset, int endLine, int endOffset) {
            // Fix coordinates, if any are invalid...
            CorrectCoordinatesAndReport(ref startLine, ref startOffset, ref endLine, ref endOffset);
            // Get the text...
            string text;
            int hResult = m_VsBuffer.GetLineText(startLine - 1, startOffset - 1, endLine - 1, endOffset - 1, out text);
            if(HResult.Failed(hResult)) {
                Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextLines.GetLineText().", hResult);
                return string.Empty;
            }
            return text;
        }
        public string GetText(SourcePoint start, SourcePoint end) {
            return GetText(start.Line, start.Offset, end.Line, end.Offset);
        }
        public string GetText(SourceRange range) {
            return GetText(range.Start, range.End);
        }

        /// <summary>
        /// A null text is treated as empty, so passing null deletes the range.
        /// </summary>
        public SourceRange SetText(int startLine, int startOffset, int endLine, int endOffset, string text) {
            // Prepare parameters...
            if(text == null) text = string.Empty;
            // Fix coordinates, if any are invalid...
            CorrectCoordinatesAndReport(ref startLine, ref startOffset, ref endLine, ref endOffset);
            // Replace text...
            TextSpan[] span = new TextSpan[1];
            // The string is copied to COM task memory because ReplaceLines takes a native pointer
            // plus a character count; the finally block frees the copy whether or not the call
            // succeeds.
            IntPtr newString = Marshal.StringToCoTaskMemUni(text);
            try {
                // The output span receives the 0-based extent the editor reports for the inserted
                // text.
                int hResult = m_VsBuffer.ReplaceLines(startLine - 1, startOffset - 1, endLine - 1, endOffset - 1, newString, text.Length, span);
                if(HResult.Failed(hResult)) {
                    Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextLines.ReplaceLines().", hResult);
                    return SourceRange.Empty;
                }
            }
            finally {
                Marshal.FreeCoTaskMem(newString);
            }
            // Converted back to 1-based by adding one to each coordinate; after a failure this
            // point is never reached, because SourceRange.Empty was already returned.
            TextSpan textSpan = span[0];
            return new SourceRange(textSpan.iStartLine + 1, textSpan.iStartIndex + 1, textSpan.iEndLine + 1, textSpan.iEndIndex + 1);
        }
        public SourceRange SetText(SourcePoint start, SourcePoint end, string text) {
            return SetText(start.Line, start.Offset, end.Line, end.Offset, text);
        }
        public SourceRange SetText(SourceRange range, string text) {
            return SetText(range.Start, range.End, text);
        }

        public SourceRange SetText(string text) {
            // Replaces the whole buffer, because Range runs from (1,1) to just past the last
            // character.
            return SetText(Range, text);
        }

        private static bool IsMpfLanguageService(object languageInfoObj) {
            // Null input or an unresolved LanguageService type gives false. Otherwise the object's
            // runtime type must derive from that type; IsSubclassOf is false for the type itself.
            if (languageInfoObj == null)
                return false;
            Type mpfLangSvcType = GetLanguageServiceType();
            return (mpfLangSvcType != null && languageInfoObj.GetType().IsSubclassOf(mpfLangSvcType));
        }
        private static Type GetEditArrayType() {
            // Tries three assembly names in a fixed order and keeps the first hit;
            // GetLanguageServiceType and GetSourceType use the same three-step search.
            if (g_EditArrayType == null) {
                // 9.0 VS SP Odd Location
                g_EditArrayType = ReflectionUtils.GetType("Microsoft.VisualStudio.Package.EditArray", "Microsoft.VisualStudio.Package.LanguageService");
                if (g_EditArrayType == null) // Pre 9.0 SP0 Location
                    g_EditArrayType = ReflectionUtils.GetType("Microsoft.VisualStudio.Package.EditArray", "Microsoft.VisualStudio.Package.LanguageService.9.0");
                if (g_EditArrayType == null)
                    g_EditArrayType = ReflectionUtils.GetType("Microsoft.VisualStudio.Package.EditArray", "Microsoft.VisualStudio.Package.LanguageService.10.0");
            }
            return g_EditArrayType;
        }
        private static Type GetLanguageServiceType() {
            if (g_LanguageServiceType == null) {
                // 9.0 VS SP1 Oddball Location
                g_LanguageServiceType = ReflectionUtils.GetType("Microsoft.VisualStudio.Package.LanguageService", "Microsoft.VisualStudio.Package.LanguageService");
                if (g_LanguageServiceType == null)// Pre 9.0 SP0 Location
                    g_LanguageServiceType = ReflectionUtils.GetType("Microsoft.VisualStudio.Package.LanguageService", "Microsoft.VisualStudio.Package.LanguageService.9.0");
                if (g_LanguageServiceType == null)
                    g_LanguageServiceType = ReflectionUtils.GetType("Microsoft.VisualStudio.Package.LanguageService", "Microsoft.VisualStudio.Package.LanguageService.10.0");
            }
            return g_LanguageServiceType;
        }
        private static Type GetSourceType() {
            if (g_SourceType == null) {
                // 9.0 VS SP1 oddball location
                g_SourceType = ReflectionUtils.GetType("Microsoft.VisualStudio.Package.Source", "Microsoft.VisualStudio.Package.LanguageService");
                if (g_SourceType == null) // Pre 9.0 SP1 location
                    g_SourceType = ReflectionUtils.GetType("Microsoft.VisualStudio.Package.Source", "Microsoft.VisualStudio.Package.LanguageService.9.0");
                if (g_SourceType == null)
                    g_SourceType = ReflectionUtils.GetType("Microsoft.VisualStudio.Package.Source", "Microsoft.VisualStudio.Package.LanguageService.10.0");
            }
            return g_SourceType;
        }
        private static Type TextSpanType {
            get {
                // The interop types are resolved by name through ReflectionUtils rather than
                // typeof and cached after the first non-null result.
                if (g_TextSpanType == null)
                    g_TextSpanType = ReflectionUtils.GetType("Microsoft.VisualStudio.TextManager.Interop.TextSpan", "Microsoft.VisualStudio.TextManager.Interop");
                return g_TextSpanType;
            }
        }
        private static Type VsTextLinesType {
            get {
                if (g_VsTextLinesType == null)
                    g_VsTextLinesType = ReflectionUtils.GetType("Microsoft.VisualStudio.TextManager.Interop.IVsTextLines", "Microsoft.VisualStudio.TextManager.Interop");
                return g_VsTextLinesType;
            }
        }
        private static Type VsTextViewType {
            get {
                if (g_VsTextViewType == null)
                    g_VsTextViewType = ReflectionUtils.GetType("Microsoft.VisualStudio.TextManager.Interop.IVsTextView", "Microsoft.VisualStudio.TextManager.Interop");
                return g_VsTextViewType;
            }
        }

        private static ConstructorInfo GetEditArrayConstructor() {
            // Looks up the four-argument constructor (Source, IVsTextView, bool, string);
            // GetConstructor returns null when no overload matches, and NewEditArray treats that
            // as failure.
            if (g_EditArrayConstructor == null)
                g_EditArrayConstructor = GetEditArrayType().GetConstructor(new Type[] { GetSourceType(), VsTextViewType, typeof(bool), typeof(string) });
            return g_EditArrayConstructor;
        }

        private static MethodInfo GetGetSourceMethod() {
            // GetSource takes a single IVsTextLines argument on the LanguageService type.
            if(g_GetSourceMethod == null)
                g_GetSourceMethod = GetLanguageServiceType().GetMethod("GetSource", new Type[] { VsTextLinesType });
            return g_GetSourceMethod;
        }
        private static MethodInfo GetReformatSpanMethod() {
            // ReformatSpan is matched by its (EditArray, TextSpan) parameter list on the Source
            // type.
            if (g_ReformatSpanMethod == null)
                g_ReformatSpanMethod = GetSourceType().GetMethod("ReformatSpan", new Type[] { GetEditArrayType(), TextSpanType });
            return g_ReformatSpanMethod;
        }
        private static MethodInfo GetApplyEditsMethod() {
            // ApplyEdits is found by name alone.
            if (g_ApplyEditsMethod == null)
                g_ApplyEditsMethod = GetEditArrayType().GetMethod("ApplyEdits");
            return g_ApplyEditsMethod;
        }
        private static MethodInfo GetDisposeMethod() {
            // Only the parameterless Dispose overload is matched.
            if (g_DisposeMethod == null)
                g_DisposeMethod = GetEditArrayType().GetMethod("Dispose", Type.EmptyTypes);
            return g_DisposeMethod;
        }
        private static void TryDisposeEditArray(object editArray) {
            // Cleanup for the failure paths of FormatWithReflection: a missing method is skipped,
            // and an exception from Dispose is logged, not rethrown.
            MethodInfo disposeMethod = GetDisposeMethod();
            if (disposeMethod == null) return;
            try {
                disposeMethod.Invoke(editArray, null);
            }
            catch (Exception e) {
                Diag.Log.SendException("Exception occurred while invoking Microsoft.VisualStudio.Package.EditArray.Dispose()", e);
            }
        }
        private object GetSource(object languageServiceObj, IVsTextLines buffer) {
            MethodInfo getSourceMethod = GetGetSourceMethod();
            // Returns the language service's Source object for the buffer, or null when the method
            // cannot be found.
            if (getSourceMethod != null)
                return getSourceMethod.Invoke(languageServiceObj, new object[] { buffer });
            else return null;
        }
        private static object NewEditArray(object sourceObj, IVsTextLines buffer) {
            ConstructorInfo constructor = GetEditArrayConstructor();
            if (constructor == null) return null;

            // textView stays null when no view of the buffer is active; otherwise the first active
            // view found is used.
            IVsTextView textView = null;
            TextView[] views = SolriNex.TextViews.GetTextViewsForBuffer(buffer);
            foreach (TextView view in views) {
                if (view.IsActive) {
                    textView = view.VsTextView;
                    break;
                }
            }

            // The arguments follow the cached constructor's parameter order: source, view, true
            // and the string "Format".
            return constructor.Invoke(new object[] { sourceObj, textView, true, "Format" });
        }
        /// <summary>
        /// Steps run in order: get the Source for this buffer, run ReformatSpan into a new
        /// EditArray, apply the edits, then dispose the array. A null lookup or a thrown exception
        /// returns Failure. Once the EditArray exists, failures in ReformatSpan or ApplyEdits
        /// dispose it through TryDisposeEditArray.
        /// </summary>
        private FormatResult FormatWithReflection(object languageServiceObj, SourceRange range) {
            // Non-standard, non-supported, questionable auto-formatting method...
            if (languageServiceObj == null)
                return FormatResult.Failure;
            object source = GetSource(languageServiceObj, m_VsBuffer);
            if (source == null)
                return FormatResult.Failure;
            MethodInfo reformatSpanMethod = GetReformatSpanMethod();
            if (reformatSpanMethod == null)
                return FormatResult.Failure;
            object editArray = NewEditArray(source, m_VsBuffer);
            if (editArray == null) return FormatResult.Failure;
            // TextSpanProxy carries the range into the reflected call; its Instance is the object
            // ReformatSpan receives.
            TextSpanProxy textSpanProxy = new TextSpanProxy();
            textSpanProxy.SetRange(range);
            try {
                reformatSpanMethod.Invoke(source, new object[] { editArray, textSpanProxy.Instance });
            }
            catch (Exception e) {
                Diag.Log.SendException("Exception occurred while invoking Microsoft.VisualStudio.Package.Source.ReformatSpan()", e);
                TryDisposeEditArray(editArray);
                return FormatResult.Failure;
            }
            MethodInfo applyEditsMethod = GetApplyEditsMethod();
            if (applyEditsMethod == null) return FormatResult.Failure;
            try {
                applyEditsMethod.Invoke(editArray, null);
            }
            catch (Exception e) {
                Diag.Log.SendException("Exception occurred while invoking Microsoft.VisualStudio.Package.EditArray.ApplyEdits()", e);
                TryDisposeEditArray(editArray);
                return FormatResult.Failure;
            }
            MethodInfo disposeMethod = GetDisposeMethod();
            if (disposeMethod == null) return FormatResult.Failure;
            try {
                // The final Dispose counts toward the result: if it throws, Failure is returned
                // even though ApplyEdits has already run.
                disposeMethod.Invoke(editArray, null);
            }
            catch (Exception e) {
                Diag.Log.SendException("Exception occurred while invoking Microsoft.VisualStudio.Package.EditArray.Dispose()", e);
                return FormatResult.Failure;
            }
            return FormatResult.Success;
        }
        
        private bool IsNotSupportedLanguageInfo() {
            // One fixed language service ID is treated as unsupported; Format returns Failure for
            // it only after internal formatting has been tried.
            var notSupportedGuid = new Guid("{a764e898-518d-11d2-9a89-00c04f79efc3}");
            var langServiceId = LanguageServiceId;
            if (langServiceId == notSupportedGuid) return true;
            return false;
        }

        private bool ApplyInternalFormatting(SourceRange range) {
            SourceFile file = null;
            // Searches the active solution's project elements in order and stops at the first one
            // whose FindDiskFile finds this buffer's FullName.
            foreach(ProjectElement projectElement in SolriNex.Source.ActiveSolution.ProjectElements) {
                file = projectElement.FindDiskFile(FullName);
                if(file != null)
                    break;
            }
            if(file == null)
                return false;
            // A file outside the solution returns false, so Format falls back to the language
            // service paths.
            return SolriNex.CodeStyle.Formatting.Format(file, range);
        }

        public FormatResult Format(SourceRange range) {
            // Internal formatting is tried first and ends the method when it succeeds. The range
            // it receives has not gone through CorrectRangeAndReport, which only applies to the
            // later paths.
            if(ApplyInternalFormatting(range))
             return FormatResult.Success;
            if(IsNotSupportedLanguageInfo()) return FormatResult.Failure;

            range = CorrectRangeAndReport(range);
            IVsLanguageInfo languageInfo = GetVsLanaguageInfo();
            // Services implementing IVsLanguageTextOps use the native path below. Other services
            // reach the reflection path only when the version is at least VS2005 and the service
            // is an MPF LanguageService subclass.
            IVsLanguageTextOps languageTextOps = languageInfo as IVsLanguageTextOps;
            if(languageTextOps == null) {
                if (SolriNex.VSSettings.VersionAtLeast(VisualStudioVersion.VS2005) && IsMpfLanguageService(languageInfo)) 
                    return FormatWithReflection(languageInfo, range);
                return FormatResult.Failure;
            }

            // The native Format call needs the buffer as an IVsTextLayer; a buffer without that
            // interface fails.
            IVsTextLayer layer = m_VsBuffer as IVsTextLayer;
            if(layer == null)
                return FormatResult.Failure;

            // BeginFormat puts SolriNex.Documents into formatting mode, in which OnChangeLineText
            // leaves edit points where they are. The finally block calls EndFormat on every exit,
            // including the returns inside the try; the reflection path is not bracketed this way.
            SolriNex.Documents.BeginFormat();
            try {
                // The corrected range's LogicalRange is what gets converted to the TextSpan, not
                // the range itself.
                TextSpan[] language = new TextSpan[1] { TextSpanFromSourceRange(range.LogicalRange) };
                if(HResult.Succeeded(languageTextOps.Format(layer, language)))
                    return FormatResult.Success;
                return FormatResult.Failure;
            }
            catch {
                // Any exception from the native call is swallowed and reported as Failure.
                return FormatResult.Failure;
            }
            finally {
                SolriNex.Documents.EndFormat();
            }
        }

        public ICompoundAction NewCompoundAction(string description) {
            // saveSelection defaults to false.
            return NewCompoundAction(description, false);
        }
        public ICompoundAction NewCompoundAction(string description, bool saveSelection) {
            // A buffer without IVsCompoundAction gets a logged error and a null result, so callers
            // must handle null.
            if(!ComUtilities.HasInterface<IVsCompoundAction>(m_VsBuffer)) {
                Diag.Log.SendErrorWithStackTrace("Text buffer does not support IVsCompoundAction.");
                return null;
            }
            return new TextBufferCompoundAction(this, description, saveSelection);
        }

        public ITextEditPoint NewEditPoint(int line, int offset) {
            // The coordinates are passed to TextEditPoint as given, with no correction here.
            return new TextEditPoint(this, line, offset);
        }

        public IDocumentInfo GetDocumentInfo() {
            // Don't use the wrapper here... this is the ultimate source.
            uint readLocks;
            uint editLocks;

            uint flags;
            string fullName;
            IVsHierarchy hierarchy;
            uint item;
            IntPtr buffer;

            // Queries the running document table by this buffer's cookie; only the read and edit
            // lock counts are kept.
            int hResult = VisualStudioServices.VsRunningDocumentTable.GetDocumentInfo((uint)this.DocCookie, out flags, out readLocks, out editLocks, out fullName, out hierarchy, out item, out buffer);
            if(HResult.Failed(hResult)) {
                Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) return from IVsRunningDocumentTable.GetDocumentInfo() for 0x{1:x8}.", hResult, this.DocCookie);
                return null;
            }

            // The table returns the document buffer as an interface pointer that holds a
            // reference; it is not used, so that reference is released at once.
            Marshal.Release(buffer);

            // The unchecked casts turn counts above int.MaxValue into negative numbers instead of
            // throwing.
            return new DocumentInfo(this.DocCookie, unchecked((int)readLocks), unchecked((int)editLocks));
        }
        /// <summary>
        /// Takes a running-document-table edit lock in its constructor and gives it back on
        /// Release. m_Locked makes both calls idempotent; if taking the lock failed, Release does
        /// nothing.
        /// </summary>
        private class TextBufferLock : ITextBufferLock {
            TextBuffer m_TextBuffer;
            bool m_Locked = false;
            public TextBufferLock(TextBuffer textBuffer) {
                if(textBuffer == null)
                    throw new ArgumentNullException("textBuffer");
                m_TextBuffer = textBuffer;
                Lock();
            }
            /// <summary>
            /// Same query as GetDocumentInfo, returning only the edit lock count, or 0 after a
            /// failing HRESULT.
            /// </summary>
            private int GetEditLocks() {
                // Don't use the wrapper here... this is the ultimate source.
                uint readLocks;
                uint editLocks;

                uint flags;
                string fullName;
                IVsHierarchy hierarchy;
                uint item;
                IntPtr buffer;

                int hResult = VisualStudioServices.VsRunningDocumentTable.GetDocumentInfo((uint)m_TextBuffer.m_DocCookie, out flags, out readLocks, out editLocks, out fullName, out hierarchy, out item, out buffer);
                if(HResult.Failed(hResult)) {
                    Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsRunningDocumentTable.GetDocumentInfo() for 0x{1:x8} ({2}).", hResult, m_TextBuffer.m_DocCookie, m_TextBuffer.m_FullName);
                    return 0;
                }

                Marshal.Release(buffer);

                return unchecked((int)editLocks);
            }
            private void Lock() {
                if(m_Locked)
                    return;
               
                // Requests an edit lock only; on failure m_Locked stays false.
                int hResult = VisualStudioServices.VsRunningDocumentTable.LockDocument((uint)_VSRDTFLAGS.RDT_EditLock, (uint)m_TextBuffer.m_DocCookie);
                if(HResult.Failed(hResult)) {
                    Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsRunningDocumentTable.LockDocument() for 0x{1:x8} ({2}).", hResult, m_TextBuffer.m_DocCookie, m_TextBuffer.m_FullName);
                    return;
                }
                m_Locked = true;
            }
            private void Unlock() {
                if(!m_Locked)
                    return;
                // Passes RDT_EditLock with RDT_RequestUnlock and RDT_Unlock_NoSave, so the edit
                // lock is dropped without saving the document.
                int hResult = VisualStudioServices.VsRunningDocumentTable.UnlockDocument((uint)(_VSRDTFLAGS.RDT_EditLock | _VSRDTFLAGS.RDT_RequestUnlock | _VSRDTFLAGS.RDT_Unlock_NoSave), (uint)m_TextBuffer.m_DocCookie);
                if(HResult.Failed(hResult)) {
                    Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsRunningDocumentTable.UnlockDocument() for 0x{1:x8} ({2}).", hResult, m_TextBuffer.m_DocCookie, m_TextBuffer.m_FullName);
                    return;
                }
                // Only a successful unlock clears the flag, so after a failed unlock a later
                // Release tries again.
                m_Locked = false;
            }
            public void Release() {
                Unlock();
            }
            public ITextBuffer TextBuffer {
                get { return m_TextBuffer; }
            }
        }

        // IDocumentInfo implementation...
        private class DocumentInfo : IDocumentInfo {
            /// <summary>
            /// The counts are fixed when GetDocumentInfo builds this object and are never
            /// refreshed.
            /// </summary>
            private readonly int m_DocCookie;
            private readonly int m_ReadLocks;
            private readonly int m_EditLocks;

            public DocumentInfo(int docCookie, int readLocks, int editLocks) {
                m_DocCookie = docCookie;
                m_ReadLocks = readLocks;
                m_EditLocks = editLocks;
            }
            public int DocCookie {
                get { return m_DocCookie; }
            }
            public int ReadLocks {
                get { return m_ReadLocks; }
            }
            public int EditLocks {
                get { return m_EditLocks; }
            }
        }

        // Coordinate and text correction...
        private enum CoordinateCorrection {
            /// <summary>
            /// CorrectCoordinate returns exactly one value per point, chosen by the first check
            /// that fails.
            /// </summary>
            None,
            LineTooLow,
            LineTooHigh,
            OffsetTooLow,
            OffsetTooHigh
        }

        // Dispose                    
        private enum DisposeState {
            NotDisposed,
            Disposing,
            Disposed
        }

        // ITextBuffer...
        public int Index {
            // Changed only through SetIndex; nothing in this class sets it otherwise.
            get { return m_Index; }
        }
        /// <summary>
        /// Full name of the file located in the text buffer.
        /// </summary>
        public string FullName {
            get { return m_FullName; }
        }
        /// <summary>
        /// Determines whether a language service is installed for the buffer. If no language service is installed or assigned no features will work. This is a very reasonable test to performance.
        /// </summary>
        public bool HasLanguageService {
            // Requires exactly S_OK, not merely a success code, and a non-empty GUID; unlike
            // LanguageServiceId it logs nothing on failure.
            get {
                Guid languageGuid;
                int hResult = m_VsBuffer.GetLanguageServiceID(out languageGuid);
                return hResult == HResult.S_OK && languageGuid != Guid.Empty;
            }
        }
        public Guid LanguageServiceId {
            get {
                Guid languageGuid;
                int hResult = m_VsBuffer.GetLanguageServiceID(out languageGuid);
                // A failure maps to Guid.Empty, which GetVsLanaguageInfo treats as no language
                // service.
                if(HResult.Failed(hResult)) {
                    Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextLines.GetLanguageServiceID().", hResult);
                    return Guid.Empty;
                }
                return languageGuid;
            }
        }
        /// <summary>
        /// Determines whether the buffer is changing.
        /// </summary>
        public bool IsChanging {
            // Greater than zero while any OnReplace call is running, including nested ones.
            get { return m_IsChanging > 0; }
        }
        public bool IsModified {
            get {
                uint flags;
                // A failed flag query is logged and reported as not modified.
                int hResult = m_VsBuffer.GetStateFlags(out flags);
                if(HResult.Failed(hResult)) {
                    Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextLines.GetStateFlags().", hResult);
                    return false;
                }
                return (flags & (uint)BUFFERSTATEFLAGS.BSF_MODIFIED) == (uint)BUFFERSTATEFLAGS.BSF_MODIFIED;
            }
        }
        /// <summary>
        /// Determines whether the buffer is read-only.
        /// </summary>
        public bool IsReadOnly {
            get {
                uint flags;
                int hResult = m_VsBuffer.GetStateFlags(out flags);
                if(HResult.Failed(hResult)) {
                    Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextLines.GetStateFlags().", hResult);
                    return false;
                }
                // Either the file-system flag or the user flag makes the buffer read-only;
                // IsUserReadOnly tests only the user flag.
                return (flags & (uint)BUFFERSTATEFLAGS.BSF_FILESYS_READONLY) == (uint)BUFFERSTATEFLAGS.BSF_FILESYS_READONLY || (flags & (uint)BUFFERSTATEFLAGS.BSF_USER_READONLY) == (uint)BUFFERSTATEFLAGS.BSF_USER_READONLY;
            }
        }
        /// <summary>
        /// Determines whether the buffer is read-only because the user made it so.
        /// </summary>
        public bool IsUserReadOnly {
            get {
                uint flags;
                int hResult = m_VsBuffer.GetStateFlags(out flags);
                if(HResult.Failed(hResult)) {
                    Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextLines.GetStateFlags().", hResult);
                    return false;
                }
                return (flags & (uint)BUFFERSTATEFLAGS.BSF_USER_READONLY) == (uint)BUFFERSTATEFLAGS.BSF_USER_READONLY;
            }
        }
        /// <summary>
        /// Get the number of lines in the buffer.
        /// </summary>
        public int LineCount {
            get {
                // Guards use after Dispose, which clears m_VsBuffer; the count is then 0.
                if(m_VsBuffer == null) {
                    Diag.Log.SendErrorWithStackTrace("m_VsBuffer is null inside call to TextBuffer.LineCount.");
                    return 0;
                }
                int lines;
                int hResult = m_VsBuffer.GetLineCount(out lines);
                if(HResult.Failed(hResult)) {
                    Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextLines.GetLineCount().", hResult);
                    return 0;
                }
                return lines;
            }
        }
        /// <summary>
        /// Gets the range for the entire body of text in the buffer.
        /// </summary>
        public SourceRange Range {
            get {
                int line; int offset;
                // GetLastLineIndex gives the 0-based line and index of the end. A three-line
                // buffer whose last line has 4 characters reports (2,4), so the range is
                // (1,1)-(3,5).
                int hResult = m_VsBuffer.GetLastLineIndex(out line, out offset);
                if(HResult.Failed(hResult)) {
                    Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextLines.GetLastLineIndex().", hResult);
                    return SourceRange.Empty;
                }
                return new SourceRange(1, 1, line + 1, offset + 1);
            }
        }
        /// <summary>
        /// Gets the total number of characters in the text buffer.
        /// </summary>
        public int Size {
            get {
                int buffSize;
                // The size is a character count, not bytes; Text relies on that when sizing its
                // allocation.
                int hResult = m_VsBuffer.GetSize(out buffSize);
                if(HResult.Failed(hResult)) {
                    Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextLines.GetSize().", hResult);
                    return 0;
                }
                return buffSize;
            }
        }
        public string Text {
            get {
                // An empty buffer returns before the stream interface is queried or any memory is
                // allocated.
                int size = Size;
                // If there is no text in the document...
                if(size == 0) return string.Empty;

                // Get text stream interface...
                IVsTextStream textStream = m_VsBuffer as IVsTextStream;
                if(textStream == null) {
                    Diag.Log.SendErrorWithStackTrace("Buffer does not implement IVsTextStream.");
                    return string.Empty;
                }

                // Get the stream of strings from the buffer...
                IntPtr pchText = Marshal.AllocCoTaskMem((size + 1) * 2); // Two bytes per character. Must call Marshal.FreeCoTaskMem(). For more info see IVsTextStream documentation.
                try {
                    // Reads size characters from position 0 into the block. The extra character
                    // leaves room for a terminating null, and PtrToStringUni stops at the first
                    // null character.
                    int hResult = textStream.GetStream(0, size, pchText);
                    if(HResult.Failed(hResult)) {
                        Diag.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsTextStream.GetStream().", hResult);
                        return string.Empty;
                    }
                    // Read the "stream" of strings from the buffer...
                    return Marshal.PtrToStringUni(pchText);
                }
                finally {
                    // Free the memory allocated for the buffer...
                    Marshal.FreeCoTaskMem(pchText);
                }
            }
        }
        /// <summary>
        /// Gets whether or not we can edit a breakpoint.
        /// </summary>
        public bool AllowEditsWhileDebugging {
            get {
                // Without a debugger service, editing is allowed.
                IVsDebugger debugger = VisualStudioServices.VsShellDebugger;
                if(debugger == null)
                    return true;
                Guid langId = LanguageServiceId;
                // Only an exact S_OK allows edits; S_FALSE or a failing code does not.
                return debugger.AllowEditsWhileDebugging(ref langId) == HResult.S_OK;
            }
        }
        /// <summary>
        /// Gets the count of the windows opened for a buffer.
        /// </summary>
        public int WindowCount {
            get {
                if(m_Windows == null)
                    return 0;
                return m_Windows.Count;
            }
        }
        public event TextBufferDisposingEventHandler Disposing {
            // The accessors write straight to m_Disposing; Dispose invokes it once and then clears
            // it.
            add { m_Disposing += value; }
            remove { m_Disposing -= value; }
        }

        DevExpress.ZenmeRix.Undo.ITextBufferUndoManager ITextBuffer.UndoManager {
            // Returns the same object as the public UndoManager property, which is null when the
            // buffer had no undo manager.
            get { return m_UndoManager; }
        }
    }


}
