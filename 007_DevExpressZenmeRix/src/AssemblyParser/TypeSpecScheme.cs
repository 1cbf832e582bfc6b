/*
 * Holds one TypeSpec row, a single blob-heap index to a type signature; ReadScheme returns a new
 * filled instance, or null when given no reader.
 */
namespace DevExpress.ZenmeRix.AssemblyParser
{
	internal class TypeSpecScheme : BaseTableScheme
	{
		private uint _Signature;
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers)
		{
			if (reader == null)
				return null;
			TypeSpecScheme ret = new TypeSpecScheme();
			ret._Signature = reader.ReadIndexForBlobHeap(heapSize);
			return ret;
		}
		internal override TableType TableType
		{
			get { return TableType.TypeSpec; }
		}

		public uint Signature
		{
			get
			{
				return this._Signature;
			}
		}
	}
}
