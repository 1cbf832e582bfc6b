/*
 * Item that lists its custom attributes, optionally with inherited ones, and tests for one by
 * name.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IAttributeSupporter {
		ICustomAttributeInfo[] GetCustomAttributes(bool inherited);
		bool IsDefined(string attribute, bool inherited);
	}
}
