/*
 * Stack pop patterns, one per combination of popped value kinds, with VarPop where the count
 * varies.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public enum PopStackData {
		Pop0,
		Pop1,
		Pop1Pop1,
		PopI,
		PopIPop1,
		PopIPopI,
		PopIPopIPopI,
		PopIPopI8,
		PopI8PopI8,
		PopIPopR4,
		PopIPopR8,
		PopRef,
		PopRefPop1,
		PopRefPopI,
		PopRefPopIPopI,
		PopRefPopIPopI8,
		PopRefPopIPopR4,
		PopRefPopIPopR8,
		PopRefPopIPopRef,
		VarPop
	}
}
