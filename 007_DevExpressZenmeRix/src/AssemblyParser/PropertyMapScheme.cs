/*
 * Holds one row of the PropertyMap table: Parent, a TypeDef row index, and PropertyList, the first
 * Property row that type owns. Through IMappingScheme it exposes these as Parent and Start, so
 * TableStream.SetMapping can turn consecutive rows into Property ranges the same way it does for
 * event maps.
 */
namespace DevExpress.ZenmeRix.AssemblyParser
{
	internal class PropertyMapScheme : BaseTableScheme, IMappingScheme
	{
		private uint _Parent;
		private uint _PropertyList;

		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers)
		{
			if (reader == null)
				return null;

			PropertyMapScheme ret = new PropertyMapScheme();
			// Each index is read at the width ReadTableIndex picks from the target table's row
			// count in rowsNumbers.
			ret._Parent = reader.ReadTableIndex(TableType.TypeDef, rowsNumbers);
			ret._PropertyList = reader.ReadTableIndex(TableType.Property, rowsNumbers);
			return ret;
		}
		internal override TableType TableType
		{
			get { return TableType.PropertyMap; }
		}
		public uint Parent
		{
			get { return this._Parent; }
		}
		public uint PropertyList
		{
			get { return this._PropertyList; }
		}
		#region IMappingScheme Members

		uint IMappingScheme.Parent
		{
			get { return this.Parent; }
		}

		uint IMappingScheme.Start
		{
			get { return this._PropertyList; }
		}

		#endregion
	}
}
