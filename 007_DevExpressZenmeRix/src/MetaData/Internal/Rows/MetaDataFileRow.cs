/*
 * Loads one File table row when LoadData is called: its flags, its name from the strings heap and
 * its hash value from the blob heap, each served afterwards by a read-only property.
 */
using System;
using System.IO;
using DevExpress.ZenmeRix.AssemblyParser;
using Res=DevExpress.ZenmeRix.MetaData.InternalHelpers.HelperResourceStrings;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataFileRow : MetaDataTableRow {
        private string m_Name;
        private uint m_Flags;
        private byte[] m_HashValue;

        public MetaDataFileRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }
        internal override void LoadData() {
            FileScheme data = GetRowData(CorTokenType.File) as FileScheme;
            m_Flags = data.Flags;
            uint nameIndex = data.NameIndex;
            m_Name = GetStringsHeapItem(nameIndex);
            uint hashValue = data.HashValue;
            // The hash blob is kept as read; nothing here checks it against the file.
            m_HashValue = GetBlobHeapItem(hashValue);
        }

        public string Name { get { return m_Name; } }
        public uint Flags { get { return m_Flags; } }
        public byte[] HashValue { get { return m_HashValue; } }
    }
}
