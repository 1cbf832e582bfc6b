/*
 * Gives an object's memory footprint as its own field size, which subclasses can override and add
 * to.
 */
namespace DevExpress.ZenmeRix.MetaData.Internal {
	internal class BaseObject {
		internal virtual int GetTotalMemory() {
			return MemoryHelper.GetObjectFieldSize(this);
		}
	}
}
