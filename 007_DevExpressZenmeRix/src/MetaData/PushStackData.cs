/*
 * Stack push patterns by value kind, with VarPush where the count varies.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public enum PushStackData {
		Push0,
		Push1,
		Push1Push1,
		PushI,
		PushI8,
		PushR4,
		PushR8,
		PushRef,
		VarPush
	}
}
