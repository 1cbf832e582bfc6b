/*
 * Parses rows of the AssemblyRef table into read-only values. The instance registered in
 * TablesReader serves as a factory: BaseTableScheme.ReadAllSchemes calls ReadScheme once per row,
 * and each call reads one row from the shared reader and returns a fresh AssemblyRefScheme. Heap
 * columns stay as raw indexes; resolving them to strings or blobs is left to MetaData's heap
 * accessors.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
using System;
    using System.Diagnostics.CodeAnalysis;

    // CLI 22.5
    [SuppressMessage("Microsoft.Naming", "CA1724:TypeNamesShouldNotMatchNamespaces")]
    internal class AssemblyRefScheme : BaseTableScheme {
        ushort _MajorVersion;
        ushort _MinorVersion;
        ushort _BuildNumber;
        ushort _RevisionNumber;
        uint _Flags;
        uint _PublicKeyOrToken;
        uint _NameIndex;
        uint _CultureIndex;
        uint _HashValue;

        /// <summary>
        /// Object initializers run in textual order, so the assignments below are the column order
        /// in the stream; reordering them misreads every later byte. With two-byte heap indexes a
        /// row spans 8 + 4 + 4 × 2 = 20 bytes.
        /// </summary>
        protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            if(reader == null)
                return null;

            return new AssemblyRefScheme() {
                _MajorVersion = reader.ReadUInt16(),
                _MinorVersion = reader.ReadUInt16(),
                _BuildNumber = reader.ReadUInt16(),
                _RevisionNumber = reader.ReadUInt16(),
                _Flags = reader.ReadUInt32(),
                _PublicKeyOrToken = reader.ReadIndexForBlobHeap(heapSize),
                _NameIndex = reader.ReadIndexForStringHeap(heapSize),
                _CultureIndex = reader.ReadIndexForStringHeap(heapSize),
                _HashValue = reader.ReadIndexForBlobHeap(heapSize)
            };
        }


        public ushort MajorVersion { get { return _MajorVersion; } }
        public ushort MinorVersion { get { return _MinorVersion; } }
        public ushort BuildNumber { get { return _BuildNumber; } }
        public ushort RevisionNumber { get { return _RevisionNumber; } }
        public uint Flags { get { return _Flags; } }
        public uint PublicKeyOrToken { get { return _PublicKeyOrToken; } }
        public uint NameIndex { get { return _NameIndex; } }
        public uint CultureIndex { get { return _CultureIndex; } }
        public uint HashValue { get { return _HashValue; } }

        internal override TableType TableType { get { return TableType.AssemblyRef; } }
    }
}
