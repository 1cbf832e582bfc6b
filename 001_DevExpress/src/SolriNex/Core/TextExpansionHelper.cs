/*
 * Carries the state for inserting one text expansion: the target view and document, an insertion
 * EditPoint placed at the caret or at a given point, and a caller-supplied table of named
 * EditPoints. StorePosition records the insertion point's current location under a name, and
 * GetPosition and RemovePosition later fetch or drop it. SetStartColumn captures the insertion
 * column for StartColumn. Dispose releases the insertion point and drops every reference, so the
 * helper cannot be used afterwards.
 */
using System;
using System.Collections;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class TextExpansionHelper : DisposableObject {
        private TextView _TextView;
        private TextDocument _TextDocument;
        private EditPoint _InsertionPoint;
        private Hashtable _Positions;
        private int _StartColumn;

        public TextExpansionHelper(TextView view, Hashtable positions) {
            if (view == null)
                throw new ArgumentNullException("view");
            if (view.TextDocument == null)
                throw new ArgumentException("view.TextDocument is null", "view");
            if (positions == null)
                throw new ArgumentNullException("positions");
            _TextView = view;
            _TextDocument = view.TextDocument;
            _InsertionPoint = SolriNex.EditPoints.New(_TextDocument, view.Caret.SourcePoint, true, "Text expansion insertion point");
            _Positions = positions;
        }

        /// <summary>
        /// The reference-equality check runs before the null check: a null document with a view
        /// whose TextDocument is set fails with ArgumentException, and the ArgumentNullException
        /// for document fires only when both are null.
        /// </summary>
        public TextExpansionHelper(TextView view, TextDocument document, Hashtable positions) {
            if (view == null)
                throw new ArgumentNullException("view");
            if ((object)view.TextDocument != (object)document)
                throw new ArgumentException("view.TextDocument must be the same as document", "view");
            if (document == null)
                throw new ArgumentNullException("document");
            if (positions == null)
                throw new ArgumentNullException("positions");
            _TextView = view;
            _TextDocument = document;
            _InsertionPoint = SolriNex.EditPoints.New(document, view.Caret.SourcePoint, true, "Text expansion insertion point");
            _Positions = positions;
        }

        /// <summary>
        /// Same as the first constructor, except the insertion point starts at insertionPoint
        /// instead of at the view's caret.
        /// </summary>
        public TextExpansionHelper(TextView view, SourcePoint insertionPoint, Hashtable positions) {
            if (view == null)
                throw new ArgumentNullException("view");
            if (view.TextDocument == null)
                throw new ArgumentException("view.TextDocument is null", "view");
            if (positions == null)
                throw new ArgumentNullException("positions");
            _TextView = view;
            _TextDocument = view.TextDocument;
            _InsertionPoint = SolriNex.EditPoints.New(_TextDocument, insertionPoint, true, "Text expansion insertion point");
            _Positions = positions;
        }

        public TextExpansionHelper(TextView view, TextDocument document, SourcePoint insertionPoint, Hashtable positions) {
            if (view == null)
                throw new ArgumentNullException("view");
            if ((object)view.TextDocument != (object)document)
                throw new ArgumentException("view.TextDocument must be the same as document", "view");
            if (document == null)
                throw new ArgumentNullException("document");
            if (positions == null)
                throw new ArgumentNullException("positions");
            _TextView = view;
            _TextDocument = document;
            _InsertionPoint = SolriNex.EditPoints.New(document, insertionPoint, true, "Text expansion insertion point");
            _Positions = positions;
        }

        /// <summary>
        /// Only the insertion point is disposed, not the EditPoints held in the positions table.
        /// Afterwards every field is null, so GetPosition, RemovePosition and StorePosition throw
        /// NullReferenceException and the reference properties return null.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing)
                _InsertionPoint.Dispose();
            _InsertionPoint = null;
            _TextView = null;
            _TextDocument = null;
            _Positions = null;
        }

        /// <summary>
        /// Returns null for an unknown name rather than throwing.
        /// </summary>
        public EditPoint GetPosition(string name) {
            if (!_Positions.ContainsKey(name))
                return null;
            return (EditPoint)_Positions[name];
        }

        public void RemovePosition(string name) {
            _Positions.Remove(name);
        }

        public void StorePosition(string name) {
            StorePosition(name, false);
        }

        /// <summary>
        /// Stores a separate EditPoint created at the insertion point's location at the time of the
        /// call. Hashtable.Add throws ArgumentException if name is already present, so a name must
        /// be removed with RemovePosition before it can be stored again.
        /// </summary>
        public void StorePosition(string name, bool anchorable) {
            EditPoint position = SolriNex.EditPoints.New(TextDocument, _InsertionPoint.ToSourcePoint(), name);
            position.IsAnchorable = anchorable;
            _Positions.Add(name, position);
        }

        /// <summary>
        /// Captures the column at the moment of the call; StartColumn reads 0 until this has run.
        /// </summary>
        public void SetStartColumn() {
            _StartColumn = _InsertionPoint.Column;
        }

        public TextView TextView {
            get { return _TextView; }
        }

        public TextDocument TextDocument {
            get { return _TextDocument; }
        }

        public EditPoint InsertionPoint {
            get { return _InsertionPoint; }
        }

        public int StartColumn {
            get { return _StartColumn; }
        }
    }
}
