/*
 * Holds one row of the Property table, keeping only the name as a string-heap index and Type as a
 * blob-heap index.
 */
using System;
using System.Linq;

namespace DevExpress.ZenmeRix.AssemblyParser
{
	internal class PropertyScheme : BaseTableScheme
	{
		private uint _NameIndex;
		private uint _Type;

		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers)
		{
			if (reader == null)
				return null;

			PropertyScheme ret = new PropertyScheme();
			// Consumes the 2-byte Flags column that leads the row, so the two index reads start at
			// the right bytes; the flags themselves are not kept.
			reader.Skip(2);
			ret._NameIndex = reader.ReadIndexForStringHeap(heapSize);
			ret._Type = reader.ReadIndexForBlobHeap(heapSize);
			return ret;
		}
		internal override TableType TableType
		{
			get { return TableType.Property; }
		}
		public uint NameIndex
		{
			get { return this._NameIndex; }
		}
		public uint Type
		{
			get { return this._Type; }
		}
	}
}
