/*
 * Builds a document adornment for a text field between two edit points, active or not.
 */
using DevExpress.ZenmeRix.Adornments;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public interface ITextFieldEngine
    {
        TextDocumentAdornment GetDocumentFieldAdornment(EditPoint start, EditPoint end, bool isActive);
    }
}
