namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The lambdas a resolver has activated for a delegate type (their parameters typed from the
	/// delegate's), kept by expression and delegate.
	/// </summary>
	public interface ILambdaActivationCache {
		bool Contains(IAnonymousMethodExpression expression, IDelegateElement delegateElement);
		IAnonymousMethodExpression GetActivatedLambda(IAnonymousMethodExpression expression, IDelegateElement delegateElement);
		void AddActivatedLambda(IAnonymousMethodExpression expression, IDelegateElement delegateElement, IAnonymousMethodExpression lambda);
	}
}
