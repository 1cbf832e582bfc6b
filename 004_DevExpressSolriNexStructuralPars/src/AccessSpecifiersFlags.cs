namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The modifiers of a member (static, virtual, abstract, ...), as flags.
	/// </summary>
	[System.Flags]
	public enum AccessSpecifiersFlags {
		None = 0,
		Abstract = 0x1,
		Const = 0x2,
		ConstVolatile = 0x4,
		Extern = 0x8,
		New = 0x10,
		Override = 0x20,
		Partial = 0x40,
		ReadOnly = 0x80,
		Sealed = 0x100,
		Static = 0x200,
		Virtual = 0x400,
		Volatile = 0x800,
		WithEvents = 0x1000,
	}
}
