/*
 * Declares the engine contract for linked identifiers that span documents: creating containers,
 * grouping them, adding links, and finding or breaking links by file and range.
 */
using DevExpress.ZenmeRix.TextBuffers;
using DevExpress.SolriNex.StructuralParser;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// For internal use only.
    /// Responsible for creation and control of multi-document linked identifiers.
    /// </summary>
    public interface IMultiDocumentLinkedIdentifierEngine
    {
        IMultiDocumentLinkedIdentifierContainter NewContainer();
        IMultiLidContainerGroup OpenMultiLidContainerGroup();
        void CloseMultiLidContainerGroup();
        [EditorBrowsable(EditorBrowsableState.Never)]
        void AddMultiLink(ITextBuffer buffer, SourceRange range, string text);
        ILinkedIdentifierInfo[] FindLinkRanges(string filePath, SourceRange range);
        void BreakAllLinksInRange(string filePath, SourceRange range);
        void BreakAllLinksInRange(string filePath, SourceRange range, LinkedIdentifierFindOptions options);
    }
}
