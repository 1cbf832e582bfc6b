/*
 * Decides whether a member's parameter list can accept a call's argument list, so that a candidate
 * member passes or fails the filter. Apply hands each element with parameters to
 * CompareParamTypes, which walks the parameters, finds each matching argument by position or name,
 * and checks it as a lambda, method group, arglist, implicit local holding a lambda, or plain
 * typed value. Argument types are resolved once in the constructor, or passed in, and kept in a
 * table shared by every Apply call. Lambdas are activated against the parameter's delegate type,
 * and the results are memoized in a lock-guarded cache keyed by the lambda and delegate pair.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.Xml.Serialization;
	using System.Collections;
	using DevExpress.ZenmeRix.Base;
	using DevExpress.ZenmeRix.Parser;
	using DevExpress.ZenmeRix.ToolboxPaste;
	using DevExpress.ZenmeRix.MetaData;
	using DevExpress.ZenmeRix.Misc;
	using System.Collections.Generic;
	using PrimitiveElements;

	/// <summary>
	/// Maps a (lambda, delegate) pair to that lambda activated for the delegate's parameter types.
	/// Each call locks the dictionary itself. GetActivatedLambda uses the indexer, which throws on
	/// a missing key, so callers check Contains first. AddActivatedLambda uses Add, which throws on
	/// a duplicate pair.
	/// </summary>
	internal class LambaInfoCache : Dictionary<DevExpress.ZenmeRix.Common.Tuple<IAnonymousMethodExpression, IDelegateElement>, IAnonymousMethodExpression>, ILambdaActivationCache {
		public bool Contains(IAnonymousMethodExpression expression, IDelegateElement delegateElement) {
			lock (this) {
				DevExpress.ZenmeRix.Common.Tuple<IAnonymousMethodExpression, IDelegateElement> tuple = DevExpress.ZenmeRix.Common.Tuple.New(expression, delegateElement);
				return base.ContainsKey(tuple);
			}
		}
		public IAnonymousMethodExpression GetActivatedLambda(IAnonymousMethodExpression expression, IDelegateElement delegateElement) {
			lock (this) {
				DevExpress.ZenmeRix.Common.Tuple<IAnonymousMethodExpression, IDelegateElement> tuple = DevExpress.ZenmeRix.Common.Tuple.New(expression, delegateElement);
				return this[tuple];
			}
		}
		public void AddActivatedLambda(IAnonymousMethodExpression expression, IDelegateElement delegateElement, IAnonymousMethodExpression lambda) {
			lock (this) {
				DevExpress.ZenmeRix.Common.Tuple<IAnonymousMethodExpression, IDelegateElement> tuple = DevExpress.ZenmeRix.Common.Tuple.New(expression, delegateElement);
				this.Add(tuple, lambda);
			}
		}
	}
	/*
	 * This filter returns elements having param2param conversion on parameters.
	 * The resolver is required.
	 */
	public class MembersByArgumentTypesFilter : ElementFilterBase {
		private ISourceTreeResolver _Resolver;
		private IExpressionCollection _Arguments;
		/// <summary>
		/// Maps each argument expression to its resolved type element; a missing or null entry
		/// means the argument's type could not be resolved.
		/// </summary>
		private Hashtable _ArgumentTypes;
		/// <summary>
		/// Per-argument memo of CanUseMinMatch results, supplied from outside through
		/// MinMatchTable.
		/// </summary>
		private Hashtable _MinMatchTable;
		private IElementCollection _Members;
		private TypeConversionMode _Mode;
		private bool _CheckExtensionMethod;
		private bool _ArgumentCanBeUnresolved;
		/// <summary>
		/// Filled on first lambda activation, from the resolver's shared cache when it offers one,
		/// otherwise a private LambaInfoCache.
		/// </summary>
		private ILambdaActivationCache _LambdaCache;

		public MembersByArgumentTypesFilter(ISourceTreeResolver resolver, IExpressionCollection arguments) : this(resolver, arguments, TypeConversionMode.Default) {
		}

		public MembersByArgumentTypesFilter(ISourceTreeResolver resolver, IExpressionCollection arguments, TypeConversionMode mode) {
			if (resolver == null)
				throw new ArgumentNullException("resolver");
			_Resolver = resolver;
			_Arguments = arguments;
			// Argument types are resolved eagerly here, so the filter reflects the arguments as
			// they were at construction.
			_ArgumentTypes = ArgumentsHelper.ResolveArgumentTypes(_Resolver, arguments);
			_Mode = mode;
		}

		/// <summary>
		/// Takes argument types already resolved by the caller; a null table makes
		/// CompareParamTypes accept any member whose parameter collection is non-null.
		/// </summary>
		public MembersByArgumentTypesFilter(ISourceTreeResolver resolver, IExpressionCollection arguments, Hashtable argumentTypes, TypeConversionMode mode) {
			if (resolver == null)
				throw new ArgumentNullException("resolver");
			_Resolver = resolver;
			_Arguments = arguments;
			_ArgumentTypes = argumentTypes;
			_Mode = mode;
		}
		
		/// <summary>
		/// Works through the public overload, which uses _Resolver, and discards the partial-match
		/// flag.
		/// </summary>
		private bool HasLambdaConversion(ISourceTreeResolver resolver, IParameterElement parameter, IAnonymousMethodExpression lambda, TypeConversionMode mode) {
			bool partialMatch;
			return HasLambdaConversion(parameter, lambda, mode, out partialMatch);
		}

		private bool HasMethodGroupConversion(ISourceTreeResolver resolver, IParameterElement parameter, IExpression methodGroupReference) {
			if (resolver == null || parameter == null || methodGroupReference == null)
				return false;
			// For a params array this is the element type, so a method group passed in expanded
			// form is checked against one element.
			ITypeReferenceExpression parameterType = GetParameterType(parameter);
			if (parameterType == null)
				return false;
			IDelegateElement delegateElement = TypeInferenceHelper.GetLambdaDelegate(resolver, parameterType);
			return ArgumentsHelper.HasMethodGroupConversion(resolver, delegateElement, methodGroupReference);
		}

		private bool CanBeUsedForVoidType(IExpression expr) {
			if (expr == null)
				return true;
			// Only expressions that are valid as statements qualify, as a body whose result is
			// discarded needs; null counts as usable.
			return expr is IAssignmentExpression || expr is IUnaryIncrementExpression || expr is IUnaryDecrementExpression ||
				expr is IMethodCallExpression || expr is IMethodReferenceExpression;
		}

		private IExpression GetInnerExpression(IExpression expr) {
			if (expr == null)
				return null;
			Hashtable expressions = new Hashtable();
			return GetInnerExpression(expressions, expr);
		}

		/// <summary>
		/// Strips nested parentheses, e.g. ((x)) yields x. Each parenthesized node visited is
		/// recorded, so a node seen twice is returned as is instead of recursing again, and a
		/// parenthesis with no inner expression is returned itself.
		/// </summary>
		private IExpression GetInnerExpression(Hashtable expressions, IExpression expr) {
			if (expr == null)
				return null;
			else if (expressions.ContainsKey(expr))
				return expr;
			IParenthesizedExpression parenthesizedExpression = expr as IParenthesizedExpression;
			if (parenthesizedExpression != null) {
				IExpression innerExpr = parenthesizedExpression.Expression;
				if (innerExpr == null)
					return parenthesizedExpression;
				expressions.Add(parenthesizedExpression, null);
				return GetInnerExpression(expressions, innerExpr);
			}
			return expr;
		}

		/// <summary>
		/// Returns the memoized answer when present. Otherwise it scans every member in Members,
		/// binds each parameter to an argument by position or name, and answers false once some
		/// member has this argument on a parameter whose type equals the argument's resolved type.
		/// The break leaves only the inner loop, but canUse stays false. It gives false while
		/// MinMatchTable is unset, and Members must be set before the scan.
		/// </summary>
		private bool CanUseMinMatch(IExpression argument, int argumentIndex, bool isCaseSensitive) {
			if (argument == null || _MinMatchTable == null)
				return false;
			object check = _MinMatchTable[argument];
			if (check != null)
				return (bool)check;
			bool canUse = true;
			foreach (IElement e in _Members) {
				IWithParameters withParam = e as IWithParameters;
				if (withParam != null) {
					IParameterElementCollection parameters = withParam.Parameters;
					if (parameters != null && parameters.Count > 0) {
						int n = parameters.Count;
						for (int i = 0; i < n; i++) {
							IParameterElement parameter = parameters[i] as IParameterElement;
							IExpression arg = ArgumentsHelper.GetArgument(_Arguments, i, parameter.Name, true, isCaseSensitive);
							if (argument == arg) {
								IElement type = _ArgumentTypes[argument] as IElement;
								if (CodeAnalysis.TypeComparer.TypesAreEqual(_Resolver, type, parameter.Type)) {
									canUse = false;
									break;
								}
							}
						}
					}
				}
			}
			_MinMatchTable.Add(argument, canUse);
			return canUse;
		}

		/// <summary>
		/// Null parameters reject the member, a null type table accepts it, and an empty parameter
		/// list with no arguments accepts it at once.
		/// </summary>
		private bool CompareParamTypes(IParameterElementCollection parameters, IExpressionCollection arguments, Hashtable argumentTypes, TypeConversionMode mode) {
			if (parameters == null)
				return false;
			if (argumentTypes == null)
				return true;
			if (SignatureHelper.IsParameterListEmpty(parameters)) {
				if (arguments == null || arguments.Count == 0)
					return true;
			}
			bool isCaseSensitive = false;
			if (arguments != null && arguments.Count > 0)
				isCaseSensitive = LiteModelUtils.IsCaseSensitive(arguments[0]);
			for (int i = 0; i < parameters.Count; i++) {
				IParameterElement parameter = parameters[i];
				if (parameter == null)
					return false;
				string parameterName = LiteModelUtils.GetSignaturePart((IElement)parameter);
				IExpression argument = ArgumentsHelper.GetArgument(arguments, i, parameterName, false, isCaseSensitive);
				if (argument == null) {
					// A missing argument is allowed only for a params or optional parameter, and
					// it ends the check, so later parameters are not examined.
					if (parameter.IsParamArray || parameter.IsOptional)
						break;
					return false;
				}
				TypeConversionMode currentMode = mode;
				if (i == 0 && CheckExtensionMethod) {
					// In case of extension methods conversion of 'this' parameter has to be implicit
					currentMode = TypeConversionMode.ImplicitConversion;
				}
				// Parentheses are removed first so that an argument like (x => x + 1) is still
				// treated as a lambda.
				IExpression innerArg = GetInnerExpression(argument);
				IAnonymousMethodExpression lambda = ArgumentsHelper.GetLambdaExpressionFromArgument(innerArg);
				if (lambda != null) {
					if (!HasLambdaConversion(_Resolver, parameter, lambda, currentMode))
						return false;
				}
				else {
					// A null here means the argument's type is unresolved, so the special forms
					// below are tried before the ordinary conversion check.
					IElement arg = argumentTypes[argument] as IElement;
					if (arg == null) {
						if (parameter.IsArgList && SourceModelUtils.IsArglistExpression(argument) && argument is IWithArguments)
							continue;
						IExpression methodGroupReference = LiteModelUtils.GetMethodGroupReference(argument);
						if (methodGroupReference != null && HasMethodGroupConversion(_Resolver, parameter, methodGroupReference))
							continue;
						// For an implicitly typed local initialized with a lambda, such as var f =
						// x => x; M(f), the initializer lambda is tested against the parameter.
						IImplicitVariable localVariable = _Resolver.FindLocalDeclaration(argument) as IImplicitVariable;
						if (localVariable != null) {
							IAnonymousMethodExpression lambdaExpr = GetInnerExpression(((IVariableDeclarationStatement)localVariable).Expression) as IAnonymousMethodExpression;
							if (lambdaExpr != null) {
								if (HasLambdaConversion(_Resolver, parameter, lambdaExpr, currentMode)) {
									continue;
								}
								else
									return false;
							}
						}
						// When the flag is off, an unresolved argument reaches HasParamConversion
						// with a null type.
						if (_ArgumentCanBeUnresolved)
							continue;	// we should not match with one overload yet
					}
					if (!ArgumentsHelper.HasParamConversion(_Resolver, parameter, arg, argument, true, currentMode)) {
						// The direct conversion failed, so the parameter type from an overridden
						// or implemented base method is tried before rejecting.
						if (!CompareParamFromBaseMember(currentMode, parameter, arg, argument))
							return false;
					}
				}
			}
			return true;
		}

		/// <summary>
		/// Handles an argument whose type is a type parameter declared on a method. Example: in an
		/// override M&lt;T&gt;(T x) that passes x along, x's type T has a method parent. The code
		/// finds the override's parameter whose name matches the argument, here index 0, then takes
		/// parameter 0 of the base or implemented method and tests conversion from its type.
		/// Methods that are neither overrides nor interface implementations are rejected.
		/// </summary>
		private bool CompareParamFromBaseMember(TypeConversionMode mode, IParameterElement parameter, IElement type, IExpression argument) {
			if (type == null || parameter == null || argument == null)
				return false;
			IElement elementParent = type.Parent;
			if (elementParent == null || (!(elementParent is IMethodElement) && !(elementParent is GenericModifier)))
				return false;
			IMethodElement parentMethod = type.ParentMethod;
			if (parentMethod == null)
				return false;
			bool hasImplemetsExpressions = parentMethod.ImplementsExpressions != null && parentMethod.ImplementsExpressions.Count > 0;
			bool isInterfaceMember = false;
			if (!(parentMethod.IsOverride)) {
				isInterfaceMember = parentMethod.IsExplicitInterfaceMember || hasImplemetsExpressions || LiteModelUtils.IsInterfaceImplementedMember(parentMethod, _Resolver);
				if (!isInterfaceMember)
					return false;
			}
			int parameterIndex = -1;
			IParameterElementCollection parameters = parentMethod.Parameters;
			if (parameters == null || parameters.Count == 0)
				return false;
			for (int i = 0; i < parameters.Count; i++) {
				IParameterElement param = parameters[i];
				if (param != null && LiteModelUtils.NamesMatch(param, argument, ParserServices.IsCaseSensitiveLanguage(argument))) {
					parameterIndex = i;
					break;
				}
			}
			if (parameterIndex < 0)
				return false;
			IMethodElement baseMethodElement = null;
			if (!hasImplemetsExpressions)
				baseMethodElement = _Resolver.GetBaseMember(parentMethod) as IMethodElement;
			else {
				// With implements clauses present, only the first one is used to find the base
				// method.
				baseMethodElement = _Resolver.GetDeclaration(parentMethod.ImplementsExpressions[0]) as IMethodElement;
			}
			if (baseMethodElement == null || baseMethodElement.Parameters.Count <= parameterIndex)
				return false;
			IParameterElement baseMethodParameter = baseMethodElement.Parameters[parameterIndex];
			if (baseMethodParameter == null)
				return false;
			return ArgumentsHelper.HasParamConversion(_Resolver, parameter, baseMethodParameter.Type, argument, mode);
		}

		public override bool Apply(IElement element) {
			if (element == null)
				return false;
			if (!(element is IWithParameters))
				return false;
			IWithParameters with = (IWithParameters)element;
			return CompareParamTypes(with.Parameters, _Arguments, _ArgumentTypes, _Mode);
		}

		private IAnonymousMethodExpression ActivateLambda(IAnonymousMethodExpression lambda, IDelegateElement delegateElement) {
			if (delegateElement == null)
				return lambda;
			// The resolver's cache is preferred, so activations are shared beyond this filter
			// instance; the private cache is the fallback.
			SourceTreeResolver lang = _Resolver as SourceTreeResolver;
			if (lang != null)
				_LambdaCache = lang.GetLambdaCache();
			if(_LambdaCache == null)
				_LambdaCache = new LambaInfoCache();
			// A pair seen before returns the same activated expression instead of activating the
			// lambda again.
			if (_LambdaCache.Contains(lambda, delegateElement))
				return _LambdaCache.GetActivatedLambda(lambda, delegateElement);
			// Activation supplies the delegate's parameter types to the lambda's parameters; the
			// result is cached even when the cast yields null.
			IAnonymousMethodExpression activatedExpression = TypeInferenceHelper.ActivateLambdaExpression(lambda, TypeInferenceHelper.GetParameterTypes(delegateElement.Parameters)) as IAnonymousMethodExpression;
			_LambdaCache.AddActivatedLambda(lambda, delegateElement, activatedExpression);
			return activatedExpression;
		}

		private ITypeReferenceExpression GetParameterType(IParameterElement parameter) {
			if (parameter == null)
				return null;
			ITypeReferenceExpression type = parameter.Type;
			if (type == null)
				return null;
			if (parameter.IsParamArray)
				return type.BaseType;
			return type;
		}

		public bool HasLambdaConversion(IParameterElement parameter, IAnonymousMethodExpression lambda, TypeConversionMode mode, out bool partialMatch) {
			partialMatch = false;
			if (_Resolver == null || parameter == null || lambda == null)
				return false;
			ITypeReferenceExpression parameterType = GetParameterType(parameter);
			if (parameterType == null)
				return false;
			// A null delegate means the parameter type is not a delegate. Visual Basic alone still
			// accepts the lambda, when the parameter's declared type is the resolver's system
			// delegate type for it.
			IDelegateElement delegateElement = TypeInferenceHelper.GetLambdaDelegate(_Resolver, parameterType);
			if (delegateElement == null) {
				if (!ParserServices.IsInVisualBasic(lambda))
					return false;
				else {
					return (_Resolver.GetDeclaration(parameterType) == _Resolver.ResolveSystemDelegateType(lambda));
				}
			}
			// partialMatch is set by the helper; this class passes ActivateLambda so activation
			// goes through the cache.
			return ArgumentsHelper.HasLambdaConversion(_Resolver, delegateElement, lambda, new LambdaActivator(ActivateLambda), mode, out partialMatch);
		}

		/// <summary>
		/// Must be assigned for CanUseMinMatch to return anything but false; entries persist across
		/// calls.
		/// </summary>
		public Hashtable MinMatchTable { get { return _MinMatchTable; } set { _MinMatchTable = value; } }
		public IElementCollection Members { get { return _Members; } set { _Members = value; } }
		/// <summary>
		/// When true, the first parameter is the extension method's receiver and allows implicit
		/// conversion only.
		/// </summary>
		public bool CheckExtensionMethod { get { return _CheckExtensionMethod; } set { _CheckExtensionMethod = value; } }
		public TypeConversionMode Mode { get { return _Mode; } set { _Mode = value; } }
		/// <summary>
		/// When true, an argument of unresolved type matches any parameter instead of forcing an
		/// overload choice.
		/// </summary>
		public bool ArgumentCanBeUnresolved { get { return _ArgumentCanBeUnresolved; } set { _ArgumentCanBeUnresolved = value; } }
	}
}
