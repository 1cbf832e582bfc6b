using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public interface ITextExpansionEngine
    {
        /// <summary>
        /// Inserts expansion at the specified insertionPos in textDocument.  
        /// </summary>
        /// <param name="textDoc">Insert it here, at position</param>
        /// <param name="insertionPos">This is where you put it</param>
        /// <param name="expansion">This is what you put</param>
        /// <param name="allowCancel">Show dialog and allow user to cancel expansion process</param>
        /// <param name="format">Indent expansion lines</param>
        /// <returns>Expansion range</returns>
        SourceRange Insert(TextDocument textDoc, SourcePoint insertionPos, string expansion, bool allowCancel, bool format);
        /// <summary>
        /// Inserts expansions in one operation.
        /// </summary>
        /// <param name="document">TextDocument, expansions are to be inserted into</param>
        /// <param name="insertionPoints">All expansion insertion points</param>
        /// <param name="expansions">All expansions</param>
        /// <param name="allowCancel">Show dialog and allow user to cancel expansion process</param>
        /// <param name="format">Indent expansion lines</param>
        /// <returns>Expansions ranges</returns>
        SourceRange[] Insert(TextDocument document, SourcePoint[] insertionPoints, string[] expansions, bool allowCancel, bool format);

        /// <summary>
        /// Begin and End mark the bounds of one expansion, and IsExpanding is true between them.
        /// CancelExpansion stops the expansion partway through.
        /// </summary>
        void BeginExpansion();
        void CancelExpansion();
        void EndExpansion();
        bool IsExpanding { get; }

        [EditorBrowsable(EditorBrowsableState.Never)]
        TextExpansionHelper CurrentHelper {
            get;
        }
    }
}
