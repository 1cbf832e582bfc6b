/*
 * Event member with its handler type, its add, remove and fire methods, and static and visibility
 * state.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IEventInfo : IMemberInfo {
		ITypeInfo Type { get; }
		IMethodInfo AddMethod { get; }
		IMethodInfo RemoveMethod { get; }
		IMethodInfo FireMethod { get; }
		bool IsStatic { get; }
		Visibility Visibility { get; }
	}
}
