/*
 * Reads one AssemblyRef table row when LoadData is called. The name and culture are resolved
 * through the strings heap, and the key-or-token and hash through the blob heap. The four version
 * columns are combined into a System.Version, and read-only properties then serve the results.
 */
using System;
using DevExpress.ZenmeRix.AssemblyParser;
using System.Security.Permissions;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataAssemblyRefRow : MetaDataTableRow {
        private string m_Name;
        private Version m_Version;
        private string m_Culture;
        private byte[] m_PublicKeyToken;
        private uint m_Flags;
        private byte[] m_HashValue;

        public MetaDataAssemblyRefRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }
        internal override void LoadData() {
            AssemblyRefScheme data = GetRowData(CorTokenType.AssemblyRef) as AssemblyRefScheme;
            ushort majorVersion = data.MajorVersion;
            ushort minorVersion = data.MinorVersion;
            ushort buildNumber = data.BuildNumber;
            ushort revisionNumber = data.RevisionNumber;
            m_Flags = data.Flags;
            // The key-or-token blob is kept as read; Flags is stored alongside it and is not
            // consulted here to tell a full key from a token.
            uint publicKeyOrToken = data.PublicKeyOrToken;
            m_PublicKeyToken = GetBlobHeapItem(publicKeyOrToken);
            uint nameIndex = data.NameIndex;
            m_Name = GetStringsHeapItem(nameIndex);
            uint cultureIndex = data.CultureIndex;
            m_Culture = GetStringsHeapItem(cultureIndex);
            uint hashValue = data.HashValue;
            m_HashValue = GetBlobHeapItem(hashValue);
            // Version takes the columns in major, minor, build, revision order, so 1, 0, 5000, 0
            // gives 1.0.5000.0.
            m_Version = new Version(majorVersion, minorVersion, buildNumber, revisionNumber);
        }
        public string Name { get { return m_Name; } }
        public Version Version { get { return m_Version; } }
        public string Culture { get { return m_Culture; } }
        public byte[] PublicKeyToken { get { return m_PublicKeyToken; } }
        public uint Flags { get { return m_Flags; } }
        public byte[] HashValue { get { return m_HashValue; } }
    }
}
