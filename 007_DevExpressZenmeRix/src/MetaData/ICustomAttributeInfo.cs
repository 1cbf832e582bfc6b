/*
 * Custom attribute applied to an item, exposing the attribute's type.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface ICustomAttributeInfo : IMetaDataInfo {
		ITypeInfo Type { get; }
	}
}
