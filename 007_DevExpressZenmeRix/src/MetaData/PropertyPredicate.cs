/*
 * Test applied to a property; returning true selects it in property searches.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public delegate bool PropertyPredicate(IPropertyInfo property);
}
