/*
 * Parses Constant table rows into a type code, an owner reference and a blob-heap index for the
 * value, one new object per ReadScheme call.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
using System;

    using System.Diagnostics.CodeAnalysis;

    [SuppressMessage("Microsoft.Naming", "CA1724:TypeNamesShouldNotMatchNamespaces")]
    internal class ConstantScheme : BaseTableScheme {
        ushort _Type;
        uint _Parent;
        uint _Value;

        protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            if(reader == null)
                return null;

            return new ConstantScheme() {
                _Type = reader.ReadUInt16(),
                _Parent = reader.ReadHasConstant(rowsNumbers),
                _Value = reader.ReadIndexForBlobHeap(heapSize),
            };
        }

        internal override TableType TableType { get { return TableType.Constant; } }

        public uint Parent { get { return _Parent; } }
        public ushort Type { get { return _Type; } }
        public uint Value { get { return _Value; } }

    }
}
