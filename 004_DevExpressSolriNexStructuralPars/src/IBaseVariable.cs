namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A variable of any kind: a field, a local, a parameter or a constant.
	/// </summary>
	public partial interface IBaseVariable : IElement {
		bool IsField { get; }
		bool IsLocal { get; }
		bool IsParameter { get; }
		bool IsTypeDef { get; }
		bool IsAspxTag { get; }
		bool IsRunAtServer { get; }
	}
}
