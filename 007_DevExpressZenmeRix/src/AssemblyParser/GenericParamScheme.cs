/*
 * Reads one GenericParam row: two-byte number and flags (widened to uint), the owner as a
 * TypeOrMethodDef coded index, and the name string index.
 */
using System;

namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.20 GenericParam : 0x2A
	internal class GenericParamScheme : BaseTableScheme {
		uint _Number;
		uint _Flags;
		uint _Owner;
		uint _NameIndex;

		/// <summary>
		/// The order of reads follows the row layout. The owner width depends on rowsNumbers and
		/// the name width on heapSize. A null reader returns null.
		/// </summary>
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			GenericParamScheme row = new GenericParamScheme();
			row._Number = reader.ReadUInt16();
			row._Flags = reader.ReadUInt16();
			row._Owner = reader.ReadTypeOrMethodDef(rowsNumbers);
			row._NameIndex = reader.ReadIndexForStringHeap(heapSize);
			return row;
		}

		public uint Flags {
			get {
				return _Flags;
			}
		}
		public uint NameIndex {
			get {
				return _NameIndex;
			}
		}
		public uint Number {
			get {
				return _Number;
			}
		}
		public uint Owner {
			get {
				return _Owner;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.GenericParam;
			}
		}
	}
}
