/*
 * Holds one TypeRef row: a ResolutionScope coded index, read at a width ReadResolutionScope
 * derives from the row counts, followed by the name and namespace as string-heap indexes. The
 * three reads run in column order, and a null reader gives null.
 */
namespace DevExpress.ZenmeRix.AssemblyParser
{
	internal class TypeRefScheme : BaseTableScheme
	{
		private uint _ResolutionScope;
		private uint _TypeNameIndex;
		private uint _TypeNamespaceIndex;


		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers)
		{
			if (reader == null)
				return null;

			TypeRefScheme ret = new TypeRefScheme();
			ret._ResolutionScope = reader.ReadResolutionScope(rowsNumbers);
			ret._TypeNameIndex = reader.ReadIndexForStringHeap(heapSize);
			ret._TypeNamespaceIndex = reader.ReadIndexForStringHeap(heapSize);
			return ret;
		}

		internal override TableType TableType
		{
			get { return TableType.TypeRef; }
		}

		public uint ResolutionScope
		{
			get { return this._ResolutionScope; }
		}

		public uint TypeNameIndex
		{
			get { return this._TypeNameIndex; }
		}

		public uint TypeNamespaceIndex
		{
			get { return this._TypeNamespaceIndex; }
		}
	}

}
