/*
 * Reports a committed rename across a multi-document linked identifier container, keeping the
 * container with its old and new text. All three are set once in the constructor and read-only
 * afterwards.
 */
namespace DevExpress.SolriNex.Core
{
    using System;
    using System.ComponentModel;

    public class MultiDocumentLidContainerCommittedEventArgs : EventArgs
    {
        private IMultiDocumentLinkedIdentifierContainter _Container;
        private string _OldText;
        private string _NewText;
        public MultiDocumentLidContainerCommittedEventArgs(IMultiDocumentLinkedIdentifierContainter container, string oldText, string newText)
        {
            _Container = container;
            _OldText = oldText;
            _NewText = newText;
        }
        public IMultiDocumentLinkedIdentifierContainter Container { get { return _Container; } }
        public string OldText { get { return _OldText; } }
        public string NewText { get { return _NewText; } }
    }
}
