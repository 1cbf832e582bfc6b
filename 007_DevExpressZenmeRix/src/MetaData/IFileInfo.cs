/*
 * File listed by an assembly; Resolve returns it as a module, and IsMetaData flags metadata files.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IFileInfo : IMetaDataInfo, IAssemblyItem {
		IModuleInfo Resolve();
		bool IsMetaData { get; }
		byte[] HashValue { get; }
	}
}
