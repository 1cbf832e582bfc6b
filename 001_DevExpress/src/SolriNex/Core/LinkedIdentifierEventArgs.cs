/*
 * Carries the linked identifier an event concerns, in a readonly field set by the constructor.
 */
namespace DevExpress.SolriNex.Core
{
    using System;

    public class LinkedIdentifierEventArgs : EventArgs
    {
        public readonly ILinkedIdentifier LinkedIdentifier;
        public LinkedIdentifierEventArgs(ILinkedIdentifier linkedIdentifier)
        {
            LinkedIdentifier = linkedIdentifier;
        }
    }
}
