/*
 * Adapts a VSTextStreamReader over a document's text stream to the ISourceReader interface,
 * carrying the 1-based line and column at which the read text starts; both default to 1. GetStream
 * exposes the underlying reader directly, while GetSubStream copies a span out into a
 * SourceStringReader, and disposing this object closes the underlying reader.
 */
using System;
using System.IO;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
    public class TextDocumentReader : DisposableObject, ISourceReader, IDisposable {
        private VSTextStreamReader _StreamReader;
        private int _StartLine = 1;
        private int _StartColumn = 1;

        /// <summary>
        /// Wraps an existing reader instead of opening a new one over a document's stream; the
        /// start line and column are taken as given.
        /// </summary>
        internal TextDocumentReader(VSTextStreamReader reader, int line, int column) {
            if (reader == null)
                throw new ArgumentNullException("reader");
            _StreamReader = reader;
            _StartLine = line;
            _StartColumn = column;
        }

        public TextDocumentReader(TextDocument document) {
            if (document == null)
                throw new ArgumentNullException("document");
            _StreamReader = new VSTextStreamReader(document.VsTextStream);
        }

        public TextDocumentReader(TextDocument document, int line, int column)
            : this(document) {
            _StartLine = line;
            _StartColumn = column;
        }

        public void OffsetSubStream(int line, int column) {
            _StreamReader.OffsetSubStream(line, column);
        }

        protected override void Dispose(bool disposing) {
            if (disposing)
                _StreamReader.Close();
        }

        public int StartLine {
            get { return _StartLine; }
        }

        public int StartColumn {
            get { return _StartColumn; }
        }

        bool ISourceReader.IsDocumentReader {
            get { return true; }
        }

        /// <summary>
        /// Returns the shared reader itself, so anything read from it moves this object's read
        /// position too.
        /// </summary>
        public TextReader GetStream() {
            return _StreamReader;
        }

        /// <summary>
        /// startPosition is relative to the reader's window: with StartPosition 100 and
        /// startPosition 20, copying begins at absolute offset 120. One Read call fills an array of
        /// length characters, and the text is handed back as a string reader reporting the given
        /// line and column, detached from the document.
        /// </summary>
        public ISourceReader GetSubStream(int startPosition, int length, int line, int column) {
            int position = _StreamReader.StartPosition + startPosition;
            VSTextStreamReader subReader = new VSTextStreamReader(_StreamReader, position, length);
            char[] chars = new char[length];
            subReader.Read(chars, 0, length);
            string text = new string(chars);
            return new SourceStringReader(text, line, column);
        }

        bool ISourceReader.IsDisposing {
            get { return base.IsDisposing; }
        }

        bool ISourceReader.IsDisposed {
            get { return base.IsDisposed; }
        }
    }
}
