/*
 * Internal lookup returning the generic argument type at an index.
 */
namespace DevExpress.ZenmeRix.MetaData.Internal {
	interface IGenericResolver {
		ITypeInfo GetGenericArgument(int index);
	}
}
