namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A lambda or anonymous method activated for the parameter types of a delegate (its
	/// parameters typed, its body bound to them), kept so that type inference activates it once per
	/// set of parameter types; ReturnType is the body's type once inference has worked it out.
	/// </summary>
	public class LambdaExpressionInfo {
		readonly IAnonymousMethodExpression _Expression;
		readonly IAnonymousMethodExpression _ActivatedExpression;
		readonly ITypeReferenceExpressionCollection _ParameterTypes;

		public LambdaExpressionInfo(IAnonymousMethodExpression expression, IAnonymousMethodExpression activatedExpression, ITypeReferenceExpressionCollection parameterTypes) {
			_Expression = expression;
			_ActivatedExpression = activatedExpression;
			_ParameterTypes = parameterTypes;
		}
		public IAnonymousMethodExpression Expression { get { return _Expression; } }
		public IAnonymousMethodExpression ActivatedExpression { get { return _ActivatedExpression; } }
		public ITypeReferenceExpressionCollection ParameterTypes { get { return _ParameterTypes; } }
		public IElement ReturnType { get; set; }
	}
}
