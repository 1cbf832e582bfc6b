/*
 * Reads one Field row: a two-byte flags word, a string heap index for the name and a blob heap
 * index for the signature.
 */
using System;

namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.15 Field : 0x04
	internal class FieldScheme : BaseTableScheme {
		ushort _Flags;
		uint _NameIndex;
		uint _Signature;

		/// <summary>
		/// The order of reads matches the row layout; the width of each heap index is taken from
		/// heapSize. A null reader returns null.
		/// </summary>
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			FieldScheme row = new FieldScheme();
			row._Flags = reader.ReadUInt16();
			row._NameIndex = reader.ReadIndexForStringHeap(heapSize);
			row._Signature = reader.ReadIndexForBlobHeap(heapSize);
			return row;
		}

		public ushort Flags {
			get {
				return _Flags;
			}
		}
		public uint NameIndex {
			get {
				return _NameIndex;
			}
		}
		public uint Signature {
			get {
				return _Signature;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.Field;
			}
		}
	}
}
