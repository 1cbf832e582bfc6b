using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;

namespace DevExpress.SolriNex.StructuralParser {
	public partial class ResolvingCache {
		readonly Dictionary<object, List<LambdaExpressionInfo>> _ActivatedLambdas = new Dictionary<object, List<LambdaExpressionInfo>>(IdentityComparer.Instance);
		readonly Dictionary<object, IElement> _LambdaReturnTypes = new Dictionary<object, IElement>(IdentityComparer.Instance);

		/// <summary>
		/// The type a lambda's returned expression was resolved to in this resolve; null when it
		/// was not resolved yet.
		/// </summary>
		public IElement GetLambdaReturnType(IExpression returnExpression) {
			return Get(_LambdaReturnTypes, returnExpression);
		}
		public void AddLambdaReturnType(IExpression returnExpression, IElement type) {
			Add(_LambdaReturnTypes, returnExpression, type);
		}

		/// <summary>
		/// The lambda as activated before for the same parameter types; null when it was not.
		/// </summary>
		public LambdaExpressionInfo GetActivatedLambda(ISourceTreeResolver resolver, IAnonymousMethodExpression expression, ITypeReferenceExpressionCollection parameterTypes) {
			List<LambdaExpressionInfo> activations = Get(_ActivatedLambdas, expression);
			if(activations == null)
				return null;
			foreach(LambdaExpressionInfo info in activations)
				if(TypeComparer.TypesAreEqual(resolver, info.ParameterTypes, parameterTypes))
					return info;
			return null;
		}
		public LambdaExpressionInfo AddActivatedLambda(IAnonymousMethodExpression expression, IAnonymousMethodExpression activatedExpression, ITypeReferenceExpressionCollection parameterTypes) {
			LambdaExpressionInfo info = new LambdaExpressionInfo(expression, activatedExpression, parameterTypes);
			if(expression == null)
				return info;
			List<LambdaExpressionInfo> activations = Get(_ActivatedLambdas, expression);
			if(activations == null) {
				activations = new List<LambdaExpressionInfo>();
				_ActivatedLambdas[expression] = activations;
			}
			activations.Add(info);
			return info;
		}
	}
}
