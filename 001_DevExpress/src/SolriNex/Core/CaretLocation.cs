/*
 * Caret contexts, from quoted strings and comments through directives; Unknown comes last, so its
 * value is ten.
 */
namespace DevExpress.SolriNex.Core
{
    public enum CaretLocation
    {
        InStringQuotes,
        InCharQuotes,
        InSingleLineComment,
        InDocComment,
        InEmbeddedComment1,
        InEmbeddedComment2,
        InRegionDeclaration,
        InMethod,
        InClass,
        InDirective,
        Unknown,
    }
}
