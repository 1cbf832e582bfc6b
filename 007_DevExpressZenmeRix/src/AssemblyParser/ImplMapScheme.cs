using System;

namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.22 ImplMap : 0x1C
	/// <summary>
	/// Represented unnecessary table which needed to be skipped.
	/// </summary>
	internal class ImplMapScheme : BaseTableScheme {
		/// <summary>
		/// Returns one row's width for skipping; only the first column is fixed, the other three
		/// vary with row counts and heap size.
		/// </summary>
		public override uint GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			uint size = 2;	//MappingFlags always UInt16
			size += reader.GetMemberForwarderSize(rowsNumbers);
			size += reader.GetIndexForStringHeapSize(heapSize);
			// The import scope column is a ModuleRef index, sized by the ModuleRef row count.
			size += reader.GetTableIndexSize(TableType.ModuleRef, rowsNumbers);
			return size;
		}
		public override bool IsSkipped {
			get {
				return true;
			}
		}
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			return null;
		}
		internal override TableType TableType {
			get {
				return TableType.ImplMap;
			}
		}
	}
}
