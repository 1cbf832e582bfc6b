/*
 * Item that reports its generic state and exposes its generic arguments as types.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IGenericsSupporter {
		bool IsGeneric { get; }
		bool IsGenericDefinition { get; }
		bool HasGenericParameters { get; }
		ITypeInfo[] GenericArguments { get; }
	}
}
