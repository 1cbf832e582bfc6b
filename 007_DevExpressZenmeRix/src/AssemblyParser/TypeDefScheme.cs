/*
 * Holds one TypeDef row: a 4-byte attribute mask, name and namespace string-heap indexes, the
 * Extends coded index, and the first Field and MethodDef row indexes. The reads must follow this
 * column order, because each one consumes its bytes from the shared reader position.
 */
namespace DevExpress.ZenmeRix.AssemblyParser
{
	internal class TypeDefScheme : BaseTableScheme
	{
		private uint _TypeAttributesMask;
		private uint _TypeNameIndex;
		private uint _TypeNamespaceIndex;
		private uint _Extends;
		private uint _FieldList;
		private uint _MethodList;

		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers)
		{
			if (reader == null)
				return null;

			TypeDefScheme ret = new TypeDefScheme();
			ret._TypeAttributesMask = reader.ReadUInt32();
			ret._TypeNameIndex = reader.ReadIndexForStringHeap(heapSize);
			ret._TypeNamespaceIndex = reader.ReadIndexForStringHeap(heapSize);
			ret._Extends = reader.ReadTypeDefOrRef(rowsNumbers);
			// The width of this index is taken from the Field row count.
			ret._FieldList = reader.ReadTableIndex(TableType.Field, rowsNumbers);
			// MethodList is the first MethodDef row this type owns. TableStream.SetMethods ends
			// the run at the next TypeDef's MethodList, or after the last MethodDef row.
			ret._MethodList = reader.ReadTableIndex(TableType.MethodDef, rowsNumbers);
			return ret;
		}

		internal override TableType TableType
		{
			get { return TableType.TypeDef; }
		}

		public uint Extends
		{
			get { return this._Extends; }
		}

		public uint FieldList
		{
			get { return this._FieldList; }
		}

		public uint MethodList
		{
			get { return this._MethodList; }
		}

		public uint TypeAttributesMask
		{
			get { return this._TypeAttributesMask; }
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
