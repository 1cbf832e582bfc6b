namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The full tree's method answers as a source-model method (what the filters and the source-model
	/// utilities take): its parameters, attributes, type, Implements clause and implicit variable
	/// are the nodes it holds; it declares no type parameters of its own.
	/// </summary>
	/// <summary>
	/// What a method is besides its kind (MethodTypeEnum), as Method.HasCharacteristics asks.
	/// </summary>
	[System.Flags]
	public enum MethodCharacteristics {
		None = 0,
		Extension = 1,
	}
	public partial class Method : IMethodElement, IHasParens {
		IParameterElementCollection IWithParameters.Parameters {
			get {
				ParameterCollection result = new ParameterCollection();
				foreach(LanguageElement parameter in Parameters)
					if(parameter is Param)
						result.Add(parameter);
				return result;
			}
		}
		ITypeReferenceExpression IHasType.Type { get { return MemberTypeReference; } }
		ITypeParameterCollection IGenericElement.TypeParameters { get { return new LiteTypeParameterCollection(); } }
		IGenericElement IGenericElement.GenericTemplate { get { return null; } }
		bool IGenericElement.IsActivatedGeneric { get { return false; } }
		IExpressionCollection IMethodElement.ImplementsExpressions { get { return ImplementsExpressions; } }
		IBaseVariable IMethodElement.ImplicitVariable { get { return ImplicitVariable; } }
		IExpressionCollection IMethodElement.HandlesExpressions { get { return HandlesExpressions; } }
		public bool IsMainProcedure() {
			return new StructuralParserServices().IsMainProcedure(this);
		}
		public bool IsInitializeComponent() {
			return SourceModelUtils.IsInitializeComponent(this);
		}
		public bool IsExtensionMethod() {
			return CheckExtensionMethod(null, this);
		}
		/// <summary>
		/// Where the parentheses of the parameter list stand (the parser sets it).
		/// </summary>
		public SourceRange ParensRange { get; set; }
		/// <summary>
		/// The method has every one of the characteristics given.
		/// </summary>
		public bool HasCharacteristics(MethodCharacteristics characteristics) {
			if ((characteristics & MethodCharacteristics.Extension) != 0 && !IsExtensionMethod())
				return false;
			return true;
		}
		public bool IsExtensionMethod(ISourceTreeResolver resolver) {
			return CheckExtensionMethod(resolver, this);
		}
	}
}
