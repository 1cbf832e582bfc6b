/*
 * Anything that can report the metadata scope it came from.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IMetaDataScopeItem {
		IMetaDataScope Scope { get; }
	}
}
