/*
 * Property read and write state; None, zero, means neither read nor write.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public enum PropertyAccess {
		None,
		ReadOnly,
		WriteOnly,
		ReadWrite
	}
}
