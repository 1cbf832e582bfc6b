/*
 * Filter that passes methods whose parameters and types match a given delegate declaration, with
 * SignatureHelper doing both checks and using the resolver and an optional start element as
 * context.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
	public class MatchDelegateFilter : ElementFilterBase {
		private ISourceTreeResolver _Resolver;
		private IDelegateElement _Delegate;
		private IElement _StartElement;

		/// <summary>
		/// With no start element, null is passed on to SignatureHelper as the context.
		/// </summary>
		public MatchDelegateFilter(ISourceTreeResolver resolver, IDelegateElement delegateDecl)
			: this(resolver, delegateDecl, null) { }
		public MatchDelegateFilter(ISourceTreeResolver resolver, IDelegateElement delegateDecl, IElement startElement) {
			if (resolver == null)
				throw new ArgumentNullException("resolver");
			if (delegateDecl == null)
				throw new ArgumentNullException("delegateDecl");
			_Resolver = resolver;
			_Delegate = delegateDecl;
			_StartElement = startElement;
		}
		/// <summary>
		/// Non-methods fail at once; the parameter check runs before the type check, and both must
		/// succeed.
		/// </summary>
		public override bool Apply(IElement element) {
			IMethodElement method = element as IMethodElement;
			if (method == null)
				return false;
			if (!SignatureHelper.DelegateParametersMatch(_Resolver, _StartElement, method.Parameters, _Delegate.Parameters))
				return false;
			if (!SignatureHelper.TypesMatch(_Resolver, method, _Delegate))
				return false;
			return true;
		}
	}
}
