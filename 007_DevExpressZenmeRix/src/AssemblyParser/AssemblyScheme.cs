/*
 * Parses rows of the Assembly table, normally a single row describing the module's own assembly.
 * As with the other parsed schemes, the registered instance only acts as a factory, and each
 * ReadScheme call consumes one row from the shared reader and returns a new object whose
 * properties expose raw values and heap indexes.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
using System;
    using System.Diagnostics.CodeAnalysis;

    [SuppressMessage("Microsoft.Naming", "CA1724:TypeNamesShouldNotMatchNamespaces")]
    [SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames")]
    internal class AssemblyScheme : BaseTableScheme {
        uint _HashAlgId;
        ushort _MajorVersion;
        ushort _MinorVersion;
        ushort _BuildNumber;
        ushort _RevisionNumber;
        uint _Flags;
        uint _PublicKey;
        uint _NameIndex;
        uint _CultureIndex;

        /// <summary>
        /// The hash algorithm id comes first, then the four version parts, so assignment order here
        /// must stay aligned with the row layout; with two-byte heap indexes a row is 4 + 8 + 4 + 6
        /// = 22 bytes.
        /// </summary>
        protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            if(reader == null)
                return null;

            return new AssemblyScheme() {
                _HashAlgId = reader.ReadUInt32(),
                _MajorVersion = reader.ReadUInt16(),
                _MinorVersion = reader.ReadUInt16(),
                _BuildNumber = reader.ReadUInt16(),
                _RevisionNumber = reader.ReadUInt16(),
                _Flags = reader.ReadUInt32(),
                _PublicKey = reader.ReadIndexForBlobHeap(heapSize),
                _NameIndex = reader.ReadIndexForStringHeap(heapSize),
                _CultureIndex = reader.ReadIndexForStringHeap(heapSize)
            };
        }

        public ushort BuildNumber { get { return _BuildNumber; } }
        public uint CultureIndex { get { return _CultureIndex; } }
        public uint Flags { get { return _Flags; } }
        public uint HashAlgId { get { return _HashAlgId; } }
        public ushort MajorVersion { get { return _MajorVersion; } }
        public ushort MinorVersion { get { return _MinorVersion; } }
        public uint NameIndex { get { return _NameIndex; } }
        public uint PublicKey { get { return _PublicKey; } }
        public ushort RevisionNumber { get { return _RevisionNumber; } }

        internal override TableType TableType { get { return TableType.Assembly; } }
    }
}
