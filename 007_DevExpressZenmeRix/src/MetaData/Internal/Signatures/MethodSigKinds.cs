/*
 * Method signature kinds with one bit each, so MethodDef with MethodRef gives 3.
 */
using System;
namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	[Flags]
	enum MethodSigKinds {
		MethodDef = 1,
		MethodRef = 2,
		StandAlone = 4
	}
}
