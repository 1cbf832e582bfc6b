/*
 * Static helpers for type inference over lambdas, anonymous methods, method groups and delegate
 * types. Predicates classify an expression as lambda or anonymous method and as implicitly or
 * explicitly typed; here explicit typing means that at least one parameter carries a type.
 * Resolution helpers turn type references into declarations through a source tree resolver and
 * unwrap Expression<TDelegate> to the delegate inside it. ActivateLambdaExpression writes inferred
 * parameter types into a lambda, usually into a clone. The return-type helpers take the first
 * return statement, or else the body expression, and resolve its type. Overloads without a
 * resolver use the global ParserServices.SourceTreeResolver.
 */
using System;
using DevExpress.ZenmeRix.Common;
namespace DevExpress.SolriNex.StructuralParser {
	public sealed class TypeInferenceHelper {
		/// <summary>
		/// The private constructor blocks instantiation, since every member is static.
		/// </summary>
		private TypeInferenceHelper() {
		}
		#region Private Static Helpers
		internal static IDelegateElement GetDelegateTypeFromExpression(ISourceTreeResolver resolver, ITypeElement contextType) {
			if (contextType == null)
				return null;
			// This check is what lets an expression tree type stand in for its delegate. For
			// Expression<Func<int, bool>>, the first type argument, Func<int, bool>, is resolved
			// and returned.
			if (!contextType.Is(resolver, "System.Linq.Expressions.Expression`1"))
				return null;
			ITypeParameterCollection delegateParameters = ((IGenericElement)contextType).TypeParameters;
			if (delegateParameters == null || delegateParameters.Count == 0)
				return null;
			ITypeParameter actionTypeParameter = delegateParameters[0];
			if (actionTypeParameter == null)
				return null;
			ITypeReferenceExpression inputType = actionTypeParameter.ActivatedType;
			return GetDeclaration(resolver, inputType) as IDelegateElement;
		}
		/// <summary>
		/// Both arguments are replaced in place. Entries that do not reduce to a type reference are
		/// dropped, so the new collection can be shorter than the input and later positions can
		/// shift. The element can also become null if its reduced form is not an expression.
		/// </summary>
		private static void ReduceToCommonType(ref IExpression element, ref ITypeReferenceExpressionCollection types) {
			element = SourceModelUtils.ReduceToCommonType(element) as IExpression;
			if (types == null)
				return;
			ITypeReferenceExpressionCollectionImpl reduceCollection = new ITypeReferenceExpressionCollectionImpl();
			for (int i = 0; i < types.Count; i++) {
				ITypeReferenceExpression type = SourceModelUtils.ReduceToCommonType(types[i]) as ITypeReferenceExpression;
				if (type != null)
					reduceCollection.Add(type);
			}
			types = reduceCollection;
		}
		/// <summary>
		/// This returns the first non-null child that is not a parameter, which for an expression
		/// lambda is its body. If that child is not an expression, the result is null and later
		/// children are not examined.
		/// </summary>
		private static IExpression GetLambdaExpression(IElementCollection children) {
			if (children == null)
				return null;
			int count = children.Count;
			for (int i = 0; i < count; i++) {
				IElement child = children[i];
				if (child != null && !(child is IParameterElement))
					return child as IExpression;
			}
			return null;
		}
		/// <summary>
		/// The walk is depth-first in child order and descends only through statements. Returns
		/// inside nested expressions, such as an inner lambda, are therefore not collected.
		/// </summary>
		private static void GetReturnStatements(IElementCollection result, IElementCollection children) {
			if (result == null || children == null)
				return;
			int count = children.Count;
			for (int i = 0; i < count; i++) {
				IElement child = children[i];
				if (child is IReturnStatement)
					result.Add(child);
				else if (child is IStatement) //recurse through IF statements, etc.
					GetReturnStatements(result, child.Children);
			}
		}
		/// <summary>
		/// Only the first return found decides the result, and a bare return with no value yields
		/// null.
		/// </summary>
		private static IExpression GetLambdaReturnExpression(IElementCollection children) {
			IElementCollection returnStatements = new IElementCollection();
			GetReturnStatements(returnStatements, children);
			if (returnStatements.Count == 0)
				return null;
			IReturnStatement returnStatement = returnStatements[0] as IReturnStatement;
			if (returnStatement == null)
				return null;
			return returnStatement.Expression;
		}
		/// <summary>
		/// A throw directly among the children counts. An if statement counts only when both its
		/// own branch and its else branch throw, and other constructs such as loops or try blocks
		/// are not looked into.
		/// </summary>
		private static bool HasUnhandledThrow(IElementCollection children) {
			if (children == null || children.Count == 0)
				return false;
			foreach (IElement child in children) {
				if (child is IThrowStatement)
					return true;
				//Handle cases where both if and else both throw.
				IIfStatement ifStatement = child as IIfStatement;
				if (ifStatement != null) {
					IElseStatement elseStatement = ifStatement.ElseStatement as IElseStatement;
					if (elseStatement != null && HasUnhandledThrow(ifStatement.Children) && HasUnhandledThrow(elseStatement.Children))
						return true;
				}
			}
			return false;
		}
		private static LiteExpression GetArgumentFromParameter(IParameterElement parameter, IElement parent) {
			if (parameter == null)
				return null;
			// The synthetic argument carries only the parameter's type and direction. Setting its
			// parent lets the resolver evaluate that type in the caller's scope.
			LiteTypeReferenceExpressionWrapper wrapper = new LiteTypeReferenceExpressionWrapper(parameter.Type);
			LiteArgumentDirectionExpression argument = new LiteArgumentDirectionExpression(parameter.Direction, wrapper);
			argument.SetParent(parent);
			return argument;
		}
		private static IExpressionCollection GetArgumentsFromDelegateType(IDelegateElement delegateType, IElement parent) {
			if (delegateType == null)
				return null;
			LiteExpressionCollection arguments = new LiteExpressionCollection();
			IParameterElementCollection parameters = delegateType.Parameters;
			// A delegate without parameters yields an empty collection, not null, so overload
			// search still runs and looks for parameterless methods.
			if (parameters == null || parameters.Count == 0)
				return arguments;
			LiteExpression argument;
			foreach (IParameterElement parameter in parameters) {
				argument = GetArgumentFromParameter(parameter, parent);
				if (arguments != null)
					arguments.Add(argument);
			}
			return arguments;
		}
		#endregion

		public static ITypeReferenceExpression CreateTypeReference(ITypeParameter typeParameter) {
			if (typeParameter == null)
				return null;
			LiteTypeReferenceExpression result = new LiteSimpleTypeReferenceExpression(typeParameter.Name);
			// Parenting the reference to the type parameter's owner makes the bare name resolve in
			// the scope where that type parameter is declared.
			result.SetParent(typeParameter.Parent);
			return result;
		}
		public static ITypeReferenceExpression ConvertToTypeReference(IElement element) {
			if (element is ITypeReferenceExpression)
				return (ITypeReferenceExpression)element;
			if (element is ITypeElement) {
				ITypeReferenceExpression resultTypeRef = LiteModelUtils.CreateTypeReference((ITypeElement)element);
				// References to types from referenced assemblies are returned without a parent.
				// Only types in source get the declaring element's parent as their resolution
				// context.
				if (element.InReferencedAssembly)
					return resultTypeRef;
				IElementModifier modifierTypeRef = (IElementModifier)resultTypeRef;
				modifierTypeRef.SetParent(element.Parent);
				return resultTypeRef;
			}
			return null;
		}
		#region TypeParameter Methods
		/// <summary>
		/// xj must not be null, since its Name is read without a check.
		/// </summary>
		public static bool ContainsTypeParameter(ITypeReferenceExpressionCollection inputTypes, ITypeParameter xj) {
			return ContainsTypeParameter(inputTypes, xj.Name);
		}
		public static bool ContainsTypeParameter(ITypeReferenceExpressionCollection inputTypes, ITypeReferenceExpression xj) {
			return ContainsTypeParameter(inputTypes, xj.Name);
		}
		/// <summary>
		/// The name comparison uses string equality, so it is case-sensitive. An empty or null
		/// collection gives false.
		/// </summary>
		public static bool ContainsTypeParameter(ITypeReferenceExpressionCollection inputTypes, string name) {
			if (inputTypes == null || inputTypes.Count == 0)
				return false;
			int count = inputTypes.Count;
			for (int i = 0; i < count; i++) {
				if (IsTypeParameter(inputTypes[i], name))
					return true;
			}
			return false;
		}
		public static bool IsTypeParameter(ITypeReferenceExpression outputType, ITypeParameter xi) {
			return IsTypeParameter(outputType, xi.Name);
		}
		public static bool IsTypeParameter(ITypeReferenceExpression outputType, ITypeReferenceExpression xi) {
			return IsTypeParameter(outputType, xi.Name);
		}
		public static bool IsTypeParameter(ITypeReferenceExpression outputType, string name) {
			if (outputType == null || name == null)
				return false;
			// A reference counts as the type parameter only when it is unqualified and its name is
			// equal. For example, T matches the name T, but a qualified X.T does not.
			return (outputType.Source == null && outputType.Name == name);
		}
		#endregion

		#region Inference Helpers
		public static bool IsLambdaExpression(IExpression e) {
			return e != null && (e.ElementType == LanguageElementType.LambdaExpression || e.ElementType == LanguageElementType.ExpressionLambda);
		}
		public static bool IsImplicitlyTypedLambdaExpression(IExpression e) {
			if (e == null)
				return false;
			if (e.ElementType != LanguageElementType.LambdaExpression && e.ElementType != LanguageElementType.ExpressionLambda)
				return false;
			ITypeReferenceExpressionCollection types = GetLambdaArgumentTypes(e);
			// Parameterless lambdas also count as implicitly typed, because GetParameterTypes
			// returns an empty collection for them. For x => x, the untyped parameter is skipped
			// and the result is true.
			return (types == null || types.Count == 0);
		}
		public static bool IsImplicitlyTypedParameter(IParameterElement parameter) {
			return (parameter != null && parameter.ElementType == LanguageElementType.ImplicitTypeParameter);
		}
		public static bool IsImplicitTypeReference(ITypeReferenceExpression type) {
			if (type != null) {
				if (type.Source == null && (type.Name == null || type.Name.Length == 0))
					return (type.TypeReferenceType == TypeReferenceType.Unknown);
				return false;
			}
			// A null reference counts as implicit. A non-null one counts only if it is
			// unqualified, unnamed and of Unknown kind.
			return true;
		}
		public static bool IsExplicitlyTypedLambdaExpression(IExpression e) {
			if (e == null)
				return false;
			return IsLambdaExpression(e) && !IsImplicitlyTypedLambdaExpression(e);
		}
		public static bool IsAnonymousMethod(IExpression e) {
			// Lambdas are excluded so that the lambda and anonymous-method predicates never both
			// hold for one expression.
			return e is IAnonymousMethodExpression && !IsLambdaExpression(e);
		}
		public static bool IsImplicitlyTypedAnonymousMethod(IExpression e) {
			if (e == null)
				return false;
			if (e.ElementType != LanguageElementType.AnonymousMethodExpression)
				return false;
			ITypeReferenceExpressionCollection types = GetAnonymousMethodArgumentTypes(e);
			return (types == null || types.Count == 0);
		}
		public static bool IsExplicitlyTypedAnonymousMethod(IExpression e) {
			return IsAnonymousMethod(e) && !IsImplicitlyTypedAnonymousMethod(e);
		}
		public static bool IsMethodGroup(IExpression e) {
			return IsMethodGroup(e, ParserServices.SupportsParenslessCalls(e));
		}
		public static bool IsMethodGroup(IExpression e, bool supportsParenslessCalls) {
		  // Method groups are recognized only when the settings service reports at least the
		  // VS2005 version level; below that this is false for any expression.
		  if(ParserServices.VSSettingsService.VersionAtLeast(VisualStudioVersion.VS2005)) {
		    return LiteModelUtils.GetMethodGroupReference(e, supportsParenslessCalls) != null;
		  }
		  return false;
		}
		public static bool IsReferenceType(ITypeReferenceExpression ue) {
			return IsReferenceType(ParserServices.SourceTreeResolver, ue);
		}
		public static bool IsReferenceType(ISourceTreeResolver resolver, ITypeReferenceExpression ue) {
			ITypeElement te = GetDeclaration(resolver, ue);
			// A type reference that fails to resolve is treated as a reference type. Otherwise
			// only enums and structs count as value types.
			if (te == null)
				return true;
			return !(te is IEnumerationElement) && !(te is IStructElement);
		}
	  public static ITypeReferenceExpressionCollection GetLambdaOrAnonymousMethodArgumentTypes(IExpression e) {
			if (IsLambdaExpression(e))
				return GetLambdaArgumentTypes(e);
			if (IsAnonymousMethod(e))
				return GetAnonymousMethodArgumentTypes(e);
			return null;
		}
		public static ITypeReferenceExpressionCollection GetLambdaArgumentTypes(IExpression e) {
			ILambdaExpression lambda = e as ILambdaExpression;
			if (lambda == null)
				return null;
			return GetParameterTypes(lambda.Parameters);
		}
		public static ITypeReferenceExpressionCollection GetAnonymousMethodArgumentTypes(IExpression e) {
			IAnonymousMethodExpression am = e as IAnonymousMethodExpression;
			if (am == null)
				return null;
			return GetParameterTypes(am.Parameters);
		}
		public static ITypeReferenceExpressionCollection GetDelegateParameterTypes(ITypeReferenceExpression t) {
			return GetDelegateParameterTypes(ParserServices.SourceTreeResolver, t);
		}
		public static ITypeReferenceExpressionCollection GetDelegateParameterTypes(ISourceTreeResolver resolver, ITypeReferenceExpression t) {
			if (t == null)
				return null;
			IDelegateElement delegateType = GetLambdaDelegate(resolver, t);
			if (delegateType == null)
				return null;
			return GetParameterTypes(delegateType.Parameters);
		}
		public static ITypeReferenceExpression GetDelegateReturnType(ITypeReferenceExpression t) {
			return GetDelegateReturnType(ParserServices.SourceTreeResolver, t);
		}
		public static ITypeReferenceExpression GetDelegateReturnType(ISourceTreeResolver resolver, ITypeReferenceExpression t) {
			if (t == null)
				return null;
			IDelegateElement lambdaDelegate = GetLambdaDelegate(resolver, t);
			if (lambdaDelegate == null)
				return null;
			return lambdaDelegate.Type;
		}
		/// <summary>
		/// Implicitly typed and untyped parameters are skipped, so the result can have fewer
		/// entries than parameters. Its positions then no longer line up with parameter positions.
		/// </summary>
		public static ITypeReferenceExpressionCollection GetParameterTypes(IParameterElementCollection parameters) {
			if (parameters == null)
				return null;
			ITypeReferenceExpressionCollectionImpl result = new ITypeReferenceExpressionCollectionImpl();
			int count = parameters.Count;
			for (int i = 0; i < count; i++) {
				IParameterElement param = parameters[i];
				if (param != null && !IsImplicitlyTypedParameter(param) && param.Type != null)
					result.Add(param.Type);
			}
			return result;
		}
		public static ITypeElement GetDeclaration(ITypeReferenceExpression reference) {
			return ResolveExpressionType(ParserServices.SourceTreeResolver, reference);
		}
		public static ITypeElement GetDeclaration(ISourceTreeResolver resolver, ITypeReferenceExpression reference) {
			return ResolveExpressionType(resolver, reference);
		}
		public static IElement ResolveExpression(IExpression expression) {
			return ResolveExpression(ParserServices.SourceTreeResolver, expression);
		}
		public static ITypeElement ResolveExpressionType(IExpression expression) {
			return ResolveExpressionType(ParserServices.SourceTreeResolver, expression);
		}
		public static ITypeElement ResolveExpressionType(ISourceTreeResolver resolver, IExpression e) {
			return ResolveExpression(resolver, e) as ITypeElement;
		}
		public static IElement ResolveExpression(ISourceTreeResolver resolver, IExpression expression) {
			// A null resolver falls back to the global one instead of failing.
			if (resolver == null)
				resolver = ParserServices.SourceTreeResolver;
			if (expression == null)
				return null;
			ITypeReferenceExpression typeReference = expression as ITypeReferenceExpression;
			// Nullable references such as int? resolve through ResolveNullable, and a result that
			// is not a type then becomes null.
			if (typeReference != null && typeReference.IsNullable)
				return (resolver.ResolveNullable(typeReference) as ITypeElement);
			return resolver.ResolveExpression(expression);
		}
		public static IDelegateElement GetLambdaDelegate(ITypeReferenceExpression context) {
			return GetLambdaDelegate(ParserServices.SourceTreeResolver, context);
		}
		public static IDelegateElement GetLambdaDelegate(ISourceTreeResolver resolver, ITypeReferenceExpression context) {
			ITypeElement contextType = GetDeclaration(resolver, context);
			IDelegateElement retVal = contextType as IDelegateElement;
			// A direct delegate type wins, and the Expression<T> unwrapping is tried only as a
			// fallback.
			if (retVal == null) { // Try to see if this is a System.Linq.Expressions.Expression<T> where T : Some.Action
				retVal = GetDelegateTypeFromExpression(resolver, contextType);
				if (retVal == null)
					return null;
			}
			return retVal;
		}
		public static IExpression ActivateLambdaExpression(IExpression e, ITypeReferenceExpressionCollection parameterTypes) {
			return ActivateLambdaExpression(e, parameterTypes, true);
		}
		/// <summary>
		/// The reduced expression is cloned by default and given the original parent, so resolution
		/// still happens in the same scope while the source tree stays unchanged. With
		/// cloneExpression false, the reduced expression itself is modified. A non-anonymous-method
		/// result gives null, and an expression with no parameters returns the original input
		/// unreduced.
		/// </summary>
		public static IExpression ActivateLambdaExpression(IExpression e, ITypeReferenceExpressionCollection parameterTypes, bool cloneExpression) {
			if (e == null)
				return null;
			IExpression original = e;
			ReduceToCommonType(ref e, ref parameterTypes);
			IExpression result = e;
			if (cloneExpression) {
				result = ((IElement)e).Clone() as IExpression;
				((IElementModifier)result).SetParent(e.Parent);
			}
			IAnonymousMethodExpression am = result as IAnonymousMethodExpression;
			if (am == null)
				return null;
			IParameterElementCollection parameters = am.Parameters;
			if (parameters == null || parameters.Count == 0)
				return original;
			int ntypes = parameterTypes.Count;
			int count = parameters.Count;
			// Types are assigned by position up to the shorter of the two counts. For (a, b) with
			// types [int], only a is retyped and b keeps its type. A type that cannot create a
			// resolve point leaves its parameter unchanged.
			for (int i = 0; i < count; i++) {
				if (i >= ntypes)
					break; //Not enough resolved types to match.
				IParameterElement param = parameters[i];
				ITypeReferenceExpression newType = parameterTypes[i];
				ITypeReferenceExpression resolvePoint = null;
				ITypeReferenceExpressionModifier modifiableNewType = newType as ITypeReferenceExpressionModifier;
				if (modifiableNewType != null) {
					resolvePoint = modifiableNewType.CreateResolvePoint();
				}
				if (resolvePoint != null)
					((IParameterModifier)param).SetType(resolvePoint);
			}
			return result;
		}
		public static bool InferLambdaOrAnonymousMethodHasUnhandledThrow(IExpression element) {
			if (element == null)
				return false;
			return HasUnhandledThrow(element.Children);
		}
		public static IExpression InferLambdaOrAnonymousMethodReturnTypeExpression(IExpression e) {
			if (e == null)
				return null;
			IElementCollection children = e.Children;
			if (children == null || children.Count == 0)
				return null;
			// A block body is judged by its first return value. If there is none, the first
			// non-parameter child is used as the expression body.
			IExpression result = GetLambdaReturnExpression(children);
			if (result == null)
				result = GetLambdaExpression(children);
			return result;
		}
		public static IElement InferLambdaOrAnonymousMethodReturnType(IExpression e) {
			return InferLambdaOrAnonymousMethodReturnType(ParserServices.SourceTreeResolver, e);
		}
		public static IElement InferLambdaOrAnonymousMethodReturnType(ISourceTreeResolver resolver, IExpression e) {
			if (e == null)
				return null;
			IExpression returnExpression = InferLambdaOrAnonymousMethodReturnTypeExpression(e);
			if (returnExpression == null)
				return null;
			return ResolveExpressionType(resolver, returnExpression);
		}
		public static IElementCollection GetMethodsForMethodGroupReference(ISourceTreeResolver resolver, IExpression methodGroupReference, IDelegateElement delegateType) {
			if (resolver == null || methodGroupReference == null || delegateType == null)
				return null;
			// The delegate's parameters become synthetic arguments. The resolver then picks the
			// methods in the group whose overloads accept those arguments, so each result matches
			// the delegate's signature by parameters.
			IExpressionCollection argumentsList = GetArgumentsFromDelegateType(delegateType, methodGroupReference);
			if (argumentsList == null)
				return null;
			return resolver.FindMethodDeclarations(methodGroupReference, argumentsList, false, true);
		}
		#endregion
	}
}
