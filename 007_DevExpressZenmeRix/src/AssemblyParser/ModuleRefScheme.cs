/*
 * Reads one ModuleRef row, which holds only a string heap index for the module name.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
	/// <summary>
	/// Ecma-335, II.22.30 ModuleRef : 0x1A Partition II.22
	/// </summary>
	internal class ModuleRefScheme: BaseTableScheme {
		uint _NameIndex;

		/// <summary>
		/// The index width comes from heapSize. A null reader returns null.
		/// </summary>
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			ModuleRefScheme row = new ModuleRefScheme();
			row._NameIndex = reader.ReadIndexForStringHeap(heapSize);
			return row;
		}

		public uint NameIndex {
			get {
				return _NameIndex;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.ModuleRef;
			}
		}
	}
}
