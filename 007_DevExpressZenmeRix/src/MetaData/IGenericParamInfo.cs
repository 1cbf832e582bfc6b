/*
 * Generic parameter details: a direction value and the types constraining it.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IGenericParamInfo {
		int TypeParameterDirection { get; }
		ITypeInfo[] GenericParamConstraints { get; }
	}
}
