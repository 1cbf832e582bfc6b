/*
 * Metadata table inside a scope, with a numeric ID and its rows.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IMetaDataTable : IMetaDataScopeItem {
		int ID { get;}
		IMetaDataTableRow[] Rows { get; }
	}
}
