/*
 * Reads one GenericParamConstraint row, linking a GenericParam row to a constraint type given as a
 * TypeDefOrRef coded index.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.20 GenericParamConstraint : 0x2C
	internal class GenericParamConstraintScheme : BaseTableScheme {
		uint _Owner;
		uint _Constraint;

		/// <summary>
		/// Returns the byte width of one row: the GenericParam index width plus the TypeDefOrRef
		/// width. This must equal what ReadScheme consumes, or any row after it would be
		/// misaligned.
		/// </summary>
		public override uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			uint size = reader.GetTableIndexSize(TableType.GenericParam, rowsNumbers);
			size += reader.GetTypeDefOrRefSize(rowsNumbers);
			return size;
		}

		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			GenericParamConstraintScheme row = new GenericParamConstraintScheme();
			// The widths of these indices follow the row counts in rowsNumbers.
			row._Owner = reader.ReadTableIndex(TableType.GenericParam, rowsNumbers);
			row._Constraint = reader.ReadTypeDefOrRef(rowsNumbers);
			return row;
		}

		public uint Constraint {
			get {
				return _Constraint;
			}
		}
		public uint Owner {
			get {
				return _Owner;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.GenericParamConstraint;
			}
		}
	}
}
