/*
 * Item stored in a metadata table, reporting its table, scope and ID.
 */
using DevExpress.ZenmeRix.MetaData.Internal;
namespace DevExpress.ZenmeRix.MetaData {
	public interface IMetaDataTableItem : IMetaDataScopeItem {
		IMetaDataTable Table { get; }
		int ID { get; }
	}
}
