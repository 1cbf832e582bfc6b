/*
 * Reads one ManifestResource row: a four-byte offset, four-byte flags, a name string index and an
 * Implementation coded index that says where the resource lives.
 */
using System;

namespace DevExpress.ZenmeRix.AssemblyParser {
	/// <summary>
	/// Ecma-335, II.22.24 ManifestResource : 0x28 Partition II.22
	/// </summary>
	internal class ManifestResourceScheme: BaseTableScheme {
		uint _Offset;
		uint _Flags;
		uint _NameIndex;
		uint _Implementation;

		/// <summary>
		/// Offset and Flags are fixed four-byte reads. The name width comes from heapSize and the
		/// Implementation width from rowsNumbers. Reading out of order would shift every later
		/// column. A null reader returns null.
		/// </summary>
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			ManifestResourceScheme row = new ManifestResourceScheme();
			row._Offset = reader.ReadUInt32();
			row._Flags = reader.ReadUInt32();
			row._NameIndex = reader.ReadIndexForStringHeap(heapSize);
			row._Implementation = reader.ReadImplementation(rowsNumbers);
			return row;
		}

		public uint Flags {
			get {
				return _Flags;
			}
		}
		public uint Implementation {
			get {
				return _Implementation;
			}
		}
		public uint NameIndex {
			get {
				return _NameIndex;
			}
		}
		public uint Offset {
			get {
				return _Offset;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.ManifestResource;
			}
		}
	}
}
