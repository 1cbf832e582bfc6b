/*
 * Receives a type declaration and sets the ref isNative flag.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public delegate void CheckNativeTypeEventHandler(TypeDeclaration type, ref bool isNative);
}
