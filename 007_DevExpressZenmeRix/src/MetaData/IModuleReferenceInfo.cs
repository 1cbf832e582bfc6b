/*
 * Reference to another module; Resolve returns that module.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IModuleReferenceInfo : IMetaDataInfo, IModuleItem {
		IModuleInfo Resolve();
	}
}
