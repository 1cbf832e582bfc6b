/*
 * Extends SetTextChange so that non-empty replacement text can be framed by a "\r\n" inserted
 * before its start and another after its end. Each side is governed by a LineTerminatorOptions
 * value: NeverInsert and AlwaysInsert decide outright, and any other value asks SolriNex.StrUtil
 * at that border of the range. The extra insertions are built as InsertTextChange objects just
 * before use, run after the main edit when executing, and are emitted around the main FileChange
 * when forming file changes.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement {
    public class IndentionSetTextChange : SetTextChange {
        /// <summary>
        /// Only the constructor taking a range sets both options to Detect.
        /// </summary>
        private LineTerminatorOptions _StartTerminatorOptions;
        private LineTerminatorOptions _EndTerminatorOptions;
        private InsertTextChange _StartTerminatorChange;
        private InsertTextChange _EndTerminatorChange;

        public IndentionSetTextChange(DocChangeElement parent)
            : base(parent) {
        }
        public IndentionSetTextChange(DocChangeElement parent, SourceRange range, string newText)
            : base(parent, range, newText) {
            _StartTerminatorOptions = LineTerminatorOptions.Detect;
            _EndTerminatorOptions = LineTerminatorOptions.Detect;
        }

        private DevExpress.ZenmeRix.TextBuffers.ITextBuffer GetBuffer() {
            // Falls back to opening the parent's file when the parent has no open document; stays
            // null when neither exists.
            DevExpress.ZenmeRix.TextBuffers.ITextBuffer buffer = Parent.Document;
            if ((buffer == null) && (Parent.FileNode != null))
                buffer = SolriNex.TextBuffers.Open(Parent.FileNode.FilePath);
            return buffer;
        }
        private bool GetStartTerminatorNecessity() {
            if (_StartTerminatorOptions == LineTerminatorOptions.NeverInsert)
                return false;
            else if (_StartTerminatorOptions == LineTerminatorOptions.AlwaysInsert)
                return true;
            DevExpress.ZenmeRix.TextBuffers.ITextBuffer buffer = GetBuffer();
            if (buffer == null)
                return false;
            SourcePoint startPoint = Range.Start;
            return SolriNex.StrUtil.IsStartLineTerminatorNeeded(buffer, startPoint);
        }
        private bool GetEndTerminatorNecessity() {
            if (_EndTerminatorOptions == LineTerminatorOptions.NeverInsert)
                return false;
            else if (_EndTerminatorOptions == LineTerminatorOptions.AlwaysInsert)
                return true;
            DevExpress.ZenmeRix.TextBuffers.ITextBuffer buffer = GetBuffer();
            if (buffer == null)
                return false;
            // The end-terminator check is made at Range.End.
            SourcePoint endPoint = Range.End;
            return SolriNex.StrUtil.IsEndLineTerminatorNeeded(buffer, endPoint);
        }
        private void DefineStartTerminatorChange() {
            // Cleared first so a previous result is not reused when no terminator is needed now.
            _StartTerminatorChange = null;
            bool needTerminator = GetStartTerminatorNecessity();
            if (needTerminator) {
                SourcePoint point = Range.Start;
                _StartTerminatorChange = new InsertTextChange(Parent, point, "\r\n");
                // The start terminator makes neither border pushable, while the end terminator
                // below makes both pushable.
                _StartTerminatorChange.PushStartBorder = false;
                _StartTerminatorChange.PushEndBorder = false;
            }
        }
        private void DefineEndTerminatorChange() {
            _EndTerminatorChange = null;
            bool needTerminator = GetEndTerminatorNecessity();
            if (needTerminator) {
                SourcePoint point = Range.End;
                _EndTerminatorChange = new InsertTextChange(Parent, point, "\r\n");
                _EndTerminatorChange.PushStartBorder = true;
                _EndTerminatorChange.PushEndBorder = true;
            }
        }
        void DefineTerminatorChanges() {
            // Nothing is defined for null or empty text, so a pure deletion gains no terminators.
            if ((NewText == null) || (NewText == string.Empty))
                return;
            DefineStartTerminatorChange();
            DefineEndTerminatorChange();
        }
        private void AddLineTerminators() {
            // Start is inserted before end; both were built from the range as it stood before the
            // main edit.
            if (_StartTerminatorChange != null)
                _StartTerminatorChange.Execute();
            if (_EndTerminatorChange != null)
                _EndTerminatorChange.Execute();
        }
        private void AddStartTerminatorFileChanges(FileChangeCollection fileChanges, DocChangeContext context) {
            if (_StartTerminatorChange == null)
                return;
            // Weights become the FileChange Order: 0 here and 2 for the end terminator, around the
            // main change's default 1. For an insertion all three share one start point, and
            // ReverseFileChangeSorter puts higher Order first, so applying them in that order
            // inserts the end terminator, then the text, then the start terminator, giving "\r\n"
            // + text + "\r\n".
            _StartTerminatorChange.Weight = 0;
            _StartTerminatorChange.AddFileChanges(fileChanges, context);
        }
        private void AddEndTerminatorFileChanges(FileChangeCollection fileChanges, DocChangeContext context) {
            if (_EndTerminatorChange == null)
                return;
            _EndTerminatorChange.Weight = 2;
            _EndTerminatorChange.AddFileChanges(fileChanges, context);
        }

        #region Executing
        public override void Execute() {
            Execute(null);
        }
        public override void Execute(DocChangeContext context) {
            if (!CanBeExecuted())
                return;
            DefineTerminatorChanges();
            try {
                // The finally block adds the terminators even when the main edit throws.
                base.Execute(context);
            } finally {
                AddLineTerminators();
            }
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public override void AddFileChanges(FileChangeCollection fileChanges, DocChangeContext context) {
            if (!CanFormFileChange())
                return;
            // Defined again here so this path does not depend on Execute having run first.
            DefineTerminatorChanges();
            AddStartTerminatorFileChanges(fileChanges, context);
            base.AddFileChanges(fileChanges, context);
            AddEndTerminatorFileChanges(fileChanges, context);
        }
        #endregion

        public LineTerminatorOptions StartTerminatorOptions {
            get { return _StartTerminatorOptions; }
            set { _StartTerminatorOptions = value; }
        }
        public LineTerminatorOptions EndTerminatorOptions {
            get { return _EndTerminatorOptions; }
            set { _EndTerminatorOptions = value; }
        }
    }
}
