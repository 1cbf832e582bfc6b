/*
 * Holds one row of the Param table, read column by column from the current reader position. Flags
 * and Sequence are 16-bit columns widened into uint fields, and NameIndex is a string-heap index
 * whose width ReadIndexForStringHeap takes from heapSize.
 */
using System;

namespace DevExpress.ZenmeRix.AssemblyParser
{
	internal class ParamScheme : BaseTableScheme
	{
		private uint _Flags;
		private uint _Sequence;
		private uint _NameIndex;

		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers)
		{
			if (reader == null)
				return null;

			// A fresh instance is filled and returned, so the instance ReadScheme is called on
			// stays unchanged.
			ParamScheme ret = new ParamScheme();
			ret._Flags = reader.ReadUInt16();
			ret._Sequence = reader.ReadUInt16();
			ret._NameIndex = reader.ReadIndexForStringHeap(heapSize);
			return ret;

		}
		internal override TableType TableType
		{
			get { return TableType.Param; }
		}
		public uint Flags
		{
			get { return this._Flags; }
		}
		public uint NameIndex
		{
			get { return this._NameIndex; }
		}
		public uint Sequence
		{
			get { return this._Sequence; }
		}
	}
}
