/*
 * Reads one ExportedType row into five raw values: flags, a TypeDef id hint, name and namespace
 * string indices, and an Implementation coded index.
 */
using System;

namespace DevExpress.ZenmeRix.AssemblyParser {
	/// <summary>
	/// Ecma-335, II.22.14 ExportedType : 0x27 Partition II.22
	/// </summary>
	internal class ExportedTypeScheme: BaseTableScheme {
		uint _Flags;
		uint _TypeDefId;
		uint _TypeNameIndex;
		uint _TypeNamespaceIndex;
		uint _Implementation;

		/// <summary>
		/// The columns are read strictly in layout order. Flags and TypeDefId are always four
		/// bytes, while the string index widths depend on heapSize and the width of Implementation
		/// depends on rowsNumbers. A null reader returns null.
		/// </summary>
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			ExportedTypeScheme row = new ExportedTypeScheme();
			row._Flags = reader.ReadUInt32();
			// This value is a plain 4-byte number, not a sized table index, so it is read with
			// ReadUInt32.
			row._TypeDefId = reader.ReadUInt32();
			row._TypeNameIndex = reader.ReadIndexForStringHeap(heapSize);
			row._TypeNamespaceIndex = reader.ReadIndexForStringHeap(heapSize);
			row._Implementation = reader.ReadImplementation(rowsNumbers);
			return row;
		}

		public uint Flags {
			get {
				return _Flags;
			}
		}
		public uint TypeDefId {
			get {
				return _TypeDefId;
			}
		}
		public uint TypeNameIndex {
			get {
				return _TypeNameIndex;
			}
		}
		public uint TypeNamespaceIndex {
			get {
				return _TypeNamespaceIndex;
			}
		}
		public uint Implementation {
			get {
				return _Implementation;
			}
		}

		internal override TableType TableType {
			get {
				return TableType.ExportedType;
			}
		}
	}
}
