/*
 * Local variable, exposing only its type.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface ILocalVariable {
		ITypeInfo Type { get; }
	}
}
