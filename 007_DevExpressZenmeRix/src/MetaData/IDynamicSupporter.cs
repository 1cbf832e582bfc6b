/*
 * Item that reports through IsDynamic whether it is dynamic.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IDynamicSupporter {
		bool IsDynamic { get;}
	}
}
