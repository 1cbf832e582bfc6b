/*
 * Test applied to a method; returning true selects it in method searches.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public delegate bool MethodPredicate(IMethodInfo method);
}
