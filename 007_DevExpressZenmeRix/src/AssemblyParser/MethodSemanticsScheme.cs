namespace DevExpress.ZenmeRix.AssemblyParser {
	/// <summary>
	/// Ecma-335, II.22.28 MethodSemantics : 0x18 Partition II.22
	/// </summary>
	internal class MethodSemanticsScheme: BaseTableScheme {
		ushort _Semantics;
		uint _Method;
		uint _Association;

		/// <summary>
		/// Semantics is a fixed two-byte column; Association is a HasSemantics coded index whose
		/// width depends on row counts.
		/// </summary>
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			MethodSemanticsScheme row = new MethodSemanticsScheme();
			row._Semantics = reader.ReadUInt16();
			// The width of this index is taken from the MethodDef row count, as the code
			// shows.
			row._Method = reader.ReadTableIndex(TableType.MethodDef, rowsNumbers);
			row._Association = reader.ReadHasSemantic(rowsNumbers);
			return row;
		}

		public uint Association {
			get {
				return _Association;
			}
		}
		public uint Method {
			get {
				return _Method;
			}
		}
		public ushort Semantics {
			get {
				return _Semantics;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.MethodSemantics;
			}
		}
	}
}
