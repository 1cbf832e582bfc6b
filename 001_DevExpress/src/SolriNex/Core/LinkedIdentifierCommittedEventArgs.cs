/*
 * Adds the old and new identifier text to a linked identifier event; both are public writable
 * fields.
 */
namespace DevExpress.SolriNex.Core
{
    public class LinkedIdentifierCommittedEventArgs : LinkedIdentifierEventArgs
    {
        public string OldText;
        public string NewText;
        public LinkedIdentifierCommittedEventArgs(ILinkedIdentifier linkedIdentifier, string oldText, string newText)
            : base(linkedIdentifier)
        {
            OldText = oldText;
            NewText = newText;}
    }
}
