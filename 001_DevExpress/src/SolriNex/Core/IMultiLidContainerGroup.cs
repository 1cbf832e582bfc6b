/*
 * A group of linked-identifier containers that can be listed and closed.
 */
namespace DevExpress.SolriNex.Core
{
    public interface IMultiLidContainerGroup
    {
        void Close();
        IMultiDocumentLinkedIdentifierContainter[] Containers { get; }
    }
}
