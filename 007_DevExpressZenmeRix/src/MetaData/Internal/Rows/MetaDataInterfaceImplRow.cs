/*
 * Loads one InterfaceImpl table row, turning its two columns into tokens for the implementing
 * class and the implemented interface.
 */
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataInterfaceImplRow : MetaDataTableRow {
        private uint m_Class;
        private uint m_Interface;
        public MetaDataInterfaceImplRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }
        internal override void LoadData() {
            InterfaceImplScheme data = GetRowData(CorTokenType.InterfaceImpl) as InterfaceImplScheme;
            uint class1 = data.Class;
            // Class is a plain TypeDef row index, so it only needs the TypeDef table type added.
            m_Class = MetaDataToken.TokenFromRid(class1, MetaDataType.mdtTypeDef);
            uint interface1 = data.Interface;
            // Interface is a coded index that may name a TypeDef, TypeRef or TypeSpec, so its
            // table comes from the coded bits.
            m_Interface = MetaDataToken.TokenFromCodedToken(interface1, CodedTypeDefOrRefOrSpecBits);
        }
        public uint Class { get { return m_Class; } }
        public uint Interface { get { return m_Interface; } }
    }
}
