/*
 * Declares an internal class that has no members at all.
 */
namespace DevExpress.SolriNex.Core
{
    internal class TextViewEx { }
}
