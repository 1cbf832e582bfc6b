namespace DevExpress.ZenmeRix.MetaData {
    /// <summary>
    /// Table numbers (ECMA-335 II.22) for GetTable, and the MetaData* token types (table number in
    /// the high byte) that resolution scopes are compared with.
    /// </summary>
    public enum MetaDataTableType : uint {
        TypeRef = 0x01,
        TypeDef = 0x02,
        CustomAttribute = 0x0C,
        ExportedType = 0x27,

        MetaDataModule = Interop.MetaDataToken.mdtModule,
        MetaDataTypeRef = Interop.MetaDataToken.mdtTypeRef,
        MetaDataModuleRef = Interop.MetaDataToken.mdtModuleRef,
        MetaDataAssemblyRef = Interop.MetaDataToken.mdtAssemblyRef
    }
}
