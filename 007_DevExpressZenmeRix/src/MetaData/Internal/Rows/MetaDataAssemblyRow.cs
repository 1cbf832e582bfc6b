/*
 * Loads the single assembly manifest row. LoadData first reads the Assembly table columns and
 * derives the public key token. It then builds token arrays for every row of the File,
 * ExportedType and ManifestResource tables. Those arrays do not read the tables' rows; they only
 * number them from 1 up to each table's row count. Read-only properties expose the results once
 * LoadData has run.
 */
using System;
using System.Reflection;
using System.Security;
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataAssemblyRow : MetaDataTableRow {
        private string m_Name;
        private Version m_Version;
        private string m_Culture;
        private byte[] m_PublicKeyToken;
        private uint m_HashAlgorithm;
        private byte[] m_PublicKey;
        private uint m_Flags;
        private uint[] m_Files;
        private uint[] m_ExportedTypes;
        private uint[] m_ManifestResources;

        public MetaDataAssemblyRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }

        private void LoadProperties() {
            AssemblyScheme data = GetRowData(CorTokenType.Assembly) as AssemblyScheme;
            m_HashAlgorithm = data.HashAlgId;
            ushort majorVersion = data.MajorVersion;
            ushort minorVersion = data.MinorVersion;
            ushort buildNumber = data.BuildNumber;
            ushort revisionNumber = data.RevisionNumber;
            m_Flags = data.Flags;
            uint publicKey = data.PublicKey;
            m_PublicKey = GetBlobHeapItem(publicKey);
            // A missing key, or a one-byte key holding only zero, becomes an empty array, so
            // SetPublicKeyToken can rely on m_PublicKey being non-null.
            if(m_PublicKey == null || m_PublicKey.Length == 1 && m_PublicKey[0] == 0)
                m_PublicKey = new byte[0];
            uint nameIndex = data.NameIndex;
            m_Name = GetStringsHeapItem(nameIndex);
            uint cultureIndex = data.CultureIndex;
            m_Culture = GetStringsHeapItem(cultureIndex);
            m_Version = new Version(majorVersion, minorVersion, buildNumber, revisionNumber);
            // Must follow the key normalization above, since SetPublicKeyToken reads
            // m_PublicKey.Length.
            SetPublicKeyToken();
        }

        /// <summary>
        /// A non-empty key is handed to AssemblyName, which derives the token from it. With no key,
        /// or if no token comes back, the token is an empty array rather than null.
        /// </summary>
        private void SetPublicKeyToken() {
            if(m_PublicKey.Length > 0) {
                AssemblyName name = new AssemblyName();
                name.SetPublicKey(m_PublicKey);
                m_PublicKeyToken = name.GetPublicKeyToken();
            }
            if(m_PublicKeyToken == null)
                m_PublicKeyToken = new byte[0];
        }
        private void LoadExportedTypes() {
            m_ExportedTypes = GetAssemblyElements(TableType.ExportedType, MetaDataType.mdtExportedType);
        }
        private void LoadFiles() {
            m_Files = GetAssemblyElements(TableType.File, MetaDataType.mdtFile);
        }
        private uint[] GetAssemblyElements(TableType type, uint mdt) {
            int count = GetTableCount(type);
            return GetAssemblyElements(count, mdt);
        }
        /// <summary>
        /// A table that the container does not have counts as zero rows, which gives an empty token
        /// array.
        /// </summary>
        private int GetTableCount(TableType type) {
            TableSchemeList list = _TableContainer.GetTable(type);
            if(list == null)
                return 0;
            return list.Count;
        }
        /// <summary>
        /// Builds tokens for rids 1 through count, so a count of 3 yields the tokens for rows 1, 2
        /// and 3 of table type mdt; rid 0 is never produced.
        /// </summary>
        private uint[] GetAssemblyElements(int count, uint mdt) {
            uint[] result = new uint[count];
            for(int i = 0; i < count; i++) {
                uint rid = (uint)(i + 1);
                result[i] = MetaDataToken.TokenFromRid(rid, mdt);
            }
            return result;
        }
        private void LoadManifestResources() {
            m_ManifestResources = GetAssemblyElements(TableType.ManifestResource, MetaDataType.mdtManifestResource);
        }
        /// <summary>
        /// LoadProperties comes first; the three element arrays depend neither on it nor on each
        /// other.
        /// </summary>
        internal override void LoadData() {
            LoadProperties();
            LoadFiles();
            LoadExportedTypes();
            LoadManifestResources();
        }
        public string Name { get { return m_Name; } }
        public Version Version { get { return m_Version; } }
        public string Culture { get { return m_Culture; } }
        public byte[] PublicKeyToken { get { return m_PublicKeyToken; } }
        public uint HashAlgorithm { get { return m_HashAlgorithm; } }
        public byte[] PublicKey { get { return m_PublicKey; } }
        public uint Flags { get { return m_Flags; } }
        public uint[] Files { get { return m_Files; } }
        public uint[] ExportedTypes { get { return m_ExportedTypes; } }
        public uint[] ManifestResources { get { return m_ManifestResources; } }
    }
}
