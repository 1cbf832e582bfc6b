/*
 * Test applied to a type; returning true selects it in type searches.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public delegate bool TypePredicate(ITypeInfo type);
}
