/*
 * Reads one module-reference row: LoadData fetches the row's scheme from the table data and
 * resolves its name index through the strings heap, after which Name returns the cached string.
 */
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows
{
	internal class MetaDataModuleRefRow : MetaDataTableRow
	{
		private string m_Name;

		public MetaDataModuleRefRow(MetaDataTable table, int id, MetaDataScope scope, DevExpress.ZenmeRix.AssemblyParser.TableContainer tableContainer) : base(table, id, scope, tableContainer)
		{
		}

		internal override void LoadData()
		{
			DevExpress.ZenmeRix.AssemblyParser.ModuleRefScheme scheme = this.GetRowData(26) as DevExpress.ZenmeRix.AssemblyParser.ModuleRefScheme;

			uint nameIndex = scheme.NameIndex;
			m_Name = this.GetStringsHeapItem(nameIndex);
		}

		public string Name { get { return m_Name; } }
	}
}
