/*
 * Names the PE header machine codes for 32-bit x86 and x64 processors.
 */
using DevExpress.ZenmeRix.Win32;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData.Internal;

namespace DevExpress.ZenmeRix.AssemblyParser {
	internal enum Machine {
		i386 = 0x014c,
		AMD64 = 0x8664
	}
}
