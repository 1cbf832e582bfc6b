/*
 * Calling conventions with explicit values; Invalid is zero, so a default-initialized value reads
 * as Invalid.
 */
using System.ComponentModel;
namespace DevExpress.ZenmeRix.MetaData.Signatures {
	[EditorBrowsable(EditorBrowsableState.Advanced)]
	public enum CallingConvention {
		Invalid = 0,
		Default = 1,
		VarArg = 2,
		C = 3,
		StdCall = 4,
		ThisCall = 5,
		FastCall = 6
	}
}
