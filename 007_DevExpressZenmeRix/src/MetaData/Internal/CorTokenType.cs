using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal {
    /// <summary>
    /// The mdt* values are token types (table number in the high byte, ECMA-335 II.22); the plain
    /// names are the table numbers that the row readers pass to GetRowData.
    /// </summary>
    internal static class CorTokenType {
        public const uint mdtTypeRef = MetaDataToken.mdtTypeRef;
        public const uint mdtTypeDef = MetaDataToken.mdtTypeDef;
        public const uint mdtMethodDef = MetaDataToken.mdtMethodDef;
        public const uint mdtModuleRef = MetaDataToken.mdtModuleRef;
        public const uint mdtTypeSpec = MetaDataToken.mdtTypeSpec;

        public const int Field = (int)TableType.Field;
        public const int InterfaceImpl = (int)TableType.InterfaceImpl;
        public const int MemberRef = (int)TableType.MemberRef;
        public const int Constant = (int)TableType.Constant;
        public const int CustomAttribute = (int)TableType.CustomAttribute;
        public const int Event = (int)TableType.Event;
        public const int Assembly = (int)TableType.Assembly;
        public const int AssemblyRef = (int)TableType.AssemblyRef;
        public const int File = (int)TableType.File;
        public const int ExportedType = (int)TableType.ExportedType;
        public const int ManifestResource = (int)TableType.ManifestResource;
    }
}
