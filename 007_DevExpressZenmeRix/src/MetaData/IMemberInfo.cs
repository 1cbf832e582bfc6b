/*
 * Common base for members, joining naming, assembly, module, attribute and dynamic support with
 * the owning type.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IMemberInfo : IMetaDataInfo, IAssemblyItem, IModuleItem, IAttributeSupporter, IDynamicSupporter {
		ITypeInfo ParentType { get; }
	}
}
