using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal {
    /// <summary>
    /// Token types by table name. The readers also call it MetaDataTokenType and TokenType (see
    /// GlobalUsings.cs).
    /// </summary>
    internal static class MetadataTokenType {
        public const uint TypeRef = MetaDataToken.mdtTypeRef;
        public const uint TypeDef = MetaDataToken.mdtTypeDef;
        public const uint MethodDef = MetaDataToken.mdtMethodDef;
        public const uint Param = MetaDataToken.mdtParamDef;
        public const uint MemberRef = MetaDataToken.mdtMemberRef;
        public const uint ModuleRef = MetaDataToken.mdtModuleRef;
        public const uint TypeSpec = MetaDataToken.mdtTypeSpec;
        public const uint GenericParamConstraint = MetaDataToken.mdtGenericParamConstraint;
    }
}
