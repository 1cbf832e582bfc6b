/*
 * Anything that can report the assembly it belongs to.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IAssemblyItem {
		IAssemblyInfo Assembly { get; }
	}
}
