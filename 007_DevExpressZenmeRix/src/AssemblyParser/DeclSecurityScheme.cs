/*
 * Reads one DeclSecurity row, keeping the action code and the permission-set blob index and
 * discarding the column between them.
 */
using System;

namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.11 DeclSecurity : 0x0E
	internal class DeclSecurityScheme : BaseTableScheme {
		uint _Action;
		uint _PermissionSet;

		/// <summary>
		/// A null reader gives null.
		/// </summary>
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			DeclSecurityScheme row = new DeclSecurityScheme();
			row._Action = reader.ReadUInt16();
			// Skips the Parent coded index that sits between Action and PermissionSet in the row
			// layout; the value is not kept.
			reader.SkipDeclSecurity(rowsNumbers);
			row._PermissionSet = reader.ReadIndexForBlobHeap(heapSize);
			return row;
		}

		public uint Action {
			get {
				return _Action;
			}
		}
		public uint PermissionSet {
			get {
				return _PermissionSet;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.DeclSecurity;
			}
		}
	}
}
