/*
 * Row of a metadata table, reporting its owning table, scope and ID.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IMetaDataTableRow : IMetaDataScopeItem {
		IMetaDataTable Table { get; }
		int ID { get; }
	}
}
