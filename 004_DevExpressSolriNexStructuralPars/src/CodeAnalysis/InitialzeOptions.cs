/*
 * Bit flags for initializer choices; literal (1) and null (2) combine to 3.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis
{
	[Flags]
	public enum InitialzeOptions
	{
		None,
		UseLiteralInitializer = 0x01,
		UseNullInitializer = 0x02
	}
}
