namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// How an attribute name gets its "Attribute" suffix when a name is formed from it.
	/// </summary>
	public enum AttributeSyffixAppendOptions {
		DoNotAppend,
		AppendIfAbsent,
		Always,
	}
}
