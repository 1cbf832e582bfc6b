/*
 * Reads one File row: four-byte flags, a string heap index for the file name and a blob heap index
 * for its hash value.
 */
using System;

namespace DevExpress.ZenmeRix.AssemblyParser {
	/// <summary>
	/// Ecma-335, II.22.19 File : 0x26 Partition II.22
	/// </summary>
	internal class FileScheme: BaseTableScheme {
		uint _Flags;
		uint _NameIndex;
		uint _HashValue;

		/// <summary>
		/// Reads are in row order, and the index widths depend on heapSize. A null reader returns
		/// null.
		/// </summary>
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			FileScheme row = new FileScheme();
			row._Flags = reader.ReadUInt32();
			row._NameIndex = reader.ReadIndexForStringHeap(heapSize);
			row._HashValue = reader.ReadIndexForBlobHeap(heapSize);
			return row;
		}

		public uint Flags {
			get {
				return _Flags;
			}
		}
		public uint HashValue {
			get {
				return _HashValue;
			}
		}
		public uint NameIndex {
			get {
				return _NameIndex;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.File;
			}
		}
	}
}
