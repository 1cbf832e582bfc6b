/*
 * Receives a method element and answers through the ref isExtension flag.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public delegate void CheckExtensionMethodEventHandler(IMethodElement method, ref bool isExtension);
}
