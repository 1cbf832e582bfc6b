/*
 * Byte-backed internal flags; Return and ReturnedValue alias ReturnValue, so all three equal 2.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
	[Flags]
	enum LocalDeclarationFlags : byte {
		None		= 0x00,
		Implicit	= 0x01,
		ReturnValue = 0x02,
		Return = ReturnValue,
		ReturnedValue = ReturnValue
	}
}
