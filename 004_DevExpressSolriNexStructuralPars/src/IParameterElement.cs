namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A parameter of a method, property, event or anonymous method.
	/// </summary>
	public interface IParameterElement : ILocalDeclaration, IParameterModifier {
		ArgumentDirection Direction { get; }
		bool IsOptional { get; }
		bool IsParamArray { get; }
		bool IsArgList { get; }
	}
}
