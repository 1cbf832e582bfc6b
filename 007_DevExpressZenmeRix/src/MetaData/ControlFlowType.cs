/*
 * Kinds of control flow, such as branch, conditional branch, call, return and throw.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public enum ControlFlowType {
		Branch,
		Break,
		Call,
		CondBranch,
		Meta,
		Next,
		Return,
		Throw
	}
}
