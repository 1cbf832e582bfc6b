/*
 * Holds one StandAloneSig row, whose only column is a blob-heap index to a signature; its width
 * comes from heapSize, and a null reader yields null instead of a row.
 */
namespace DevExpress.ZenmeRix.AssemblyParser
{
	internal class StandAloneSigScheme:BaseTableScheme
	{
		private uint _Signature;
		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers)
		{
			if (reader == null)
				return null;

			StandAloneSigScheme ret = new StandAloneSigScheme();
			ret._Signature = reader.ReadIndexForBlobHeap(heapSize);
			return ret;
		}

		internal override TableType TableType
		{
			get { return TableType.StandAloneSig; }
		}

		public uint Signature
		{
			get { return this._Signature; }
		}
	}
}
