/*
 * Bit flags that choose how display text is built; each option has its own bit, so they combine
 * with bitwise OR, and None, zero, asks for none.
 */
using System;
using System.ComponentModel;
namespace DevExpress.ZenmeRix.MetaData {
	[Flags, EditorBrowsable(EditorBrowsableState.Advanced)]
	public enum DisplayTextOptions {
		None = 0,
		FullNames = 1 << 0,
		QualifyNames = 1 << 1,
		IncludeCustomModifiers = 1 << 2,
		UseGenericParameterNames = 1 << 3,
		UseFullAssemblyNames = 1 << 4,
		/// <summary>
		/// All is 31, every bit set; FullNames with UseGenericParameterNames alone gives 9.
		/// </summary>
		All = FullNames | QualifyNames | IncludeCustomModifiers | UseGenericParameterNames | UseFullAssemblyNames,
	}
}
