/*
 * Test applied to a field; returning true selects it in field searches on types and modules.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public delegate bool FieldPredicate(IFieldInfo field);
}
