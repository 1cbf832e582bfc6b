/*
 * Loads one ManifestResource table row when LoadData is called. Offset and flags are kept as read,
 * the resource name comes from the strings heap, and the Implementation coded index is expanded to
 * a token.
 */
using System;
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
using DevExpress.ZenmeRix.MetaData.InternalHelpers;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataManifestResourceRow : MetaDataTableRow {
        private string m_Name;
        private uint m_Implementation;
        private uint m_Offset;        
        private uint m_Flags;
        
        public MetaDataManifestResourceRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }
        internal override void LoadData() {
            ManifestResourceScheme data = GetRowData(CorTokenType.ManifestResource) as ManifestResourceScheme;
            // Offset is kept as a raw number; nothing here reads the resource data it points to.
            m_Offset = data.Offset;
            m_Flags = data.Flags;
            uint nameIndex = data.NameIndex;
            m_Name = GetStringsHeapItem(nameIndex);
            uint implementation = data.Implementation;
            // Implementation is decoded with the same coded index bits that ExportedType rows use.
            m_Implementation = MetaDataToken.TokenFromCodedToken(implementation, CodedImplementationBits);

        }

        public string Name { get { return m_Name; } }

        public uint Implementation { get { return m_Implementation; } }
        public uint Offset { get { return m_Offset; } }
        public uint Flags { get { return m_Flags; } }
    }
}
