/*
 * Reads one CustomAttribute metadata row, holding the parent, the constructor type and the value
 * blob index, and keeps the raw values for read-only access. The TableType override ties the
 * scheme to its table.
 */
using System;

namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.10 CustomAttribute : 0x0C
	internal class CustomAttributeScheme : BaseTableScheme {
		uint _Parent;
		uint _Type;
		uint _Value;

		/// <summary>
		/// Each read advances the reader, so the columns must be read in row layout order. A null
		/// reader yields no row.
		/// </summary>
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			CustomAttributeScheme row = new CustomAttributeScheme();
			row._Parent = reader.ReadHasCustomAttribute(rowsNumbers);
			row._Type = reader.ReadCustomAttributeType(rowsNumbers);
			row._Value = reader.ReadIndexForBlobHeap(heapSize);
			return row;
		}

		public uint Parent {
			get {
				return _Parent;
			}
		}
		public uint Type {
			get {
				return _Type;
			}
		}
		public uint Value {
			get {
				return _Value;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.CustomAttribute;
			}
		}
	}
}
