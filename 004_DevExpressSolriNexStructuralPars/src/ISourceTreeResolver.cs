namespace DevExpress.SolriNex.StructuralParser {
    /// <summary>
    /// Resolves names and types in the source tree; SourceTreeResolver is its implementation. The
    /// analyses hand it on to the rules that resolve references.
    /// </summary>
    public interface ISourceTreeResolver {
        IElement ResolveType(ITypeReferenceExpression typeRef);
        IElement ResolveType(IElement start, string typeName);
    }
}
