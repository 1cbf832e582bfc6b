/*
 * Infers the delegate type, return type and parameter types of a lambda or anonymous method from
 * where it sits in the source tree. Resolve first asks GetAllTypesFromExpressionContext for a
 * context type, trying initialization, return, cast and then call contexts in that order, with the
 * first hit winning. It then binds that type's delegate signature to the lambda's parameters by
 * position. If no delegate comes from the context, it falls back to building a System.Func type
 * from the lambda's own explicit parameter types and inferred return type. Return contexts can
 * call Resolve again on an enclosing anonymous method, so inference works outward through nested
 * lambdas.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Provides methods to infer a lambda expression type in different contexts (i.e. passed an an argument to call a method, assigned to a variable, etc.).
	/// </summary>
	public class LambdaExpressionInference {
		/// <summary>
		/// Resolver used for every declaration and type lookup; when null, it is filled lazily by
		/// the Resolver property.
		/// </summary>
		private ISourceTreeResolver _Resolver;
		
		/// <summary>
		/// Passing null makes the first Resolver access fall back to
		/// ParserServices.SourceTreeResolver.
		/// </summary>
		public LambdaExpressionInference() : this(null) { }
		
		public LambdaExpressionInference(ISourceTreeResolver resolver) {
			this._Resolver = resolver;
		}

		/// <summary>
		/// Climbs past wrapper nodes (parentheses, attribute variable initializers, ??, ?: and
		/// array initializers) to the node that actually consumes the value. For example, in x = (a
		/// ?? lambda), child ends as the parenthesized expression and the assignment is returned.
		/// Callers compare child, not the original expression, against that node's slots.
		/// </summary>
		private IElement GetExpressionTopParent(IExpression expression, out IElement child) {
			child = null;
			if (expression == null) {
				return null;
			}
			child = expression;
			IElement result = expression.Parent;
			while (result is IParenthesizedExpression || result is IAttributeVariableInitializer || result is INullCoalescingExpression || result is IConditionalExpression || result is IArrayInitializerExpression) {
				child = result;
				result = result.Parent;
			}
			return result;
		}

		/// <summary>
		/// Returns the nearest ancestor, excluding the element itself, that matches any of the
		/// given types, or null. The table of visited parents stops the walk if the parent chain
		/// loops back on itself.
		/// </summary>
		private IElement GetParent(IElement element, params Type[] types) {
			if (element == null) {
				return null;
			}
			ElementTypeFilter typeFilter = new ElementTypeFilter(types);
			Hashtable parentTable = new Hashtable();
			IElement currentParent = element.Parent;
			while (currentParent != null) {
				if (parentTable.ContainsKey(currentParent)) {
					break;
				}
				if (typeFilter.Apply(currentParent)) {
					return currentParent;
				}
				parentTable.Add(currentParent, currentParent);
				currentParent = currentParent.Parent;
			}
			return null;
		}

		private IElementCollection GetDeclarations(IElement element) {
			if (element == null) {
				return null;
			}
			return this.Resolver.FindAllElementDeclarations(element);
		}

		private IElement GetDeclaration(IElement element) {
			if (element == null) {
				return null;
			}
			ISourceTreeResolver currentResolver = this.Resolver;
			return currentResolver.FindFirstElementDeclaration(element);
		}

		/// <summary>
		/// Tries each declaration or assignment shape in a fixed order and returns the type of the
		/// first one that holds the lambda as its value. It returns null when none applies.
		/// </summary>
		private ITypeReferenceExpression GetInitializationContext(IExpression expression) {
			if (expression == null) {
				return null;
			}
			IElement child; 
			IElement topParent = this.GetExpressionTopParent(expression, out child);
			IFieldElement field = topParent as IFieldElement;
			// The equality test against child ensures the lambda is the initializer itself, not
			// some other part of the field.
			if (field != null && field.Expression == child) {
				// case: var f = lambda
				return field.Type;
			}
			IEventElement eventElement = topParent as IEventElement;
			if (eventElement != null && eventElement.Initializer == child) {
				return eventElement.Type;
			}
			IVariableDeclarationStatement varDecl = topParent as IVariableDeclarationStatement;
			if (varDecl != null && varDecl.Expression == child) {
				return varDecl.Type;
			}
			// Assignments come in statement and expression forms; both are reduced to a value and
			// a destination pair here.
			IExpression expressionValue = null;
			IExpression destinationValue = null;
			IAssignmentStatement assignmentStmt = topParent as IAssignmentStatement;
			if (assignmentStmt == null) {
				IAssignmentExpression assignmentExpr = topParent as IAssignmentExpression;
				if (assignmentExpr != null) {
					expressionValue = assignmentExpr.RightSide;
					destinationValue = assignmentExpr.LeftSide;
				}
			}
			else {
				expressionValue = assignmentStmt.Expression;
				destinationValue = assignmentStmt.LeftSide;
			}
			// Only the right side qualifies. When topParent is no assignment, expressionValue
			// stays null and cannot equal the non-null child.
			if(expressionValue == child) {
				// case: var = lambda
				IElement declaration = this.GetDeclaration(destinationValue);
				IHasType ihast = declaration as IHasType;
				if (ihast != null) {
					return ihast.Type;
				}
			}
			IMemberInitializerExpression memberAssignmentExpression = topParent as IMemberInitializerExpression;
			if (memberAssignmentExpression != null) {
				IElement declaration = this.GetDeclaration(memberAssignmentExpression);
				// case: obj = new {Var = lambda}
				IHasType ihast = declaration as IHasType;
				if (ihast != null) {
					return ihast.Type;
				}
			}
			// For base(...) or this(...) calls, every constructor matching the arguments is tried,
			// and the first one that yields a parameter type for the lambda's position wins.
			IConstructorInitializerElement constructorInitializer = topParent as IConstructorInitializerElement;
			if (constructorInitializer != null) {
				IExpression expr = child as IExpression;
				if (expr == null) {
					return null;
				}
				IExpressionCollection arguments = constructorInitializer.Arguments;
				if (arguments == null || arguments.Count == 0) {
					return null;
				}
				IElementCollection constructors = this.Resolver.FindConstructors(constructorInitializer, arguments);
				if (constructors == null || constructors.Count == 0) {
					return null;
				}
				foreach (IElement element in constructors) {
					IMethodElement constructor = element as IMethodElement;
					if (constructor != null) {
						ITypeReferenceExpression type = this.GetTypeFromArguments(constructorInitializer, constructor, arguments, expr);
						if (type != null) {
							return type;
						}
					}
				}
			}
			// Collection initializers are treated as calls to an Add method on the created type,
			// so the lambda's type is the matching Add parameter type.
			IObjectInitializerExpression objectInitializer = topParent as IObjectInitializerExpression;
			if (objectInitializer != null) {
				IExpression expr = child as IExpression;
				if (expr == null) {
					return null;
				}
				// case: Dictionary<string, int> dict = new Dictionary<string,int> { { "one", lambda }};
				LiteExpressionCollection args = new LiteExpressionCollection();
				IObjectCreationExpression objectCreation = null;
				// Nested case: the lambda is inside an element initializer such as { "one", lambda
				// }. All entries of that inner braces list form the Add arguments, and the object
				// creation is two levels up.
				if (objectInitializer.Parent is IObjectInitializerExpression) {
					// case: Dictionary<string, int> dict = new Dictionary<string,int> { { "one", lambda }};
					// or: Dictionary<string, List<int>> dict = new Dictionary<string, List<int>> { { "two", new List<int> { 2, lambda }}};
					IObjectInitializerExpression parentObjectInitializer = (IObjectInitializerExpression)objectInitializer.Parent;
					if (parentObjectInitializer == null) {
						return null;
					}
					args.AddRange(objectInitializer.Initializers);
					objectCreation = parentObjectInitializer.Parent as IObjectCreationExpression;
				}
				else {
					objectCreation = objectInitializer.Parent as IObjectCreationExpression;
					IArrayInitializerExpression arrayInitializer = child as IArrayInitializerExpression;
					// When child is the whole braces list, each entry is one Add argument. expr is
					// moved to the entry that is or contains the lambda, so the parameter lookup
					// uses that entry's position.
					if (arrayInitializer != null) {
						// List<Func<int>> lst = new List<Func<int>> { lambda, lambda};
						IExpressionCollection initializers = arrayInitializer.Initializers; 
						if (initializers != null) {
							args.AddRange(arrayInitializer.Initializers);
							foreach (IExpression arg in initializers) {
								if (arg == expression || expression.IsParentedBy(arg)) {
									expr = arg;
								}
							}
						}
					}
					else {
						args.Add(expr);
					}
				}
				if (objectCreation == null || objectCreation.ObjectType == null) {
					return null;
				}
				// A synthetic Add reference on the created type stands in for the implicit call
				// the initializer performs.
				LiteTypeReferenceExpressionWrapper target = new LiteTypeReferenceExpressionWrapper(objectCreation.ObjectType);
				LiteMethodReferenceExpression methodReference = new LiteMethodReferenceExpression(target, "Add");
				LiteMethodCallExpression methodCall = new LiteMethodCallExpression(methodReference);
				IElementCollection constructors = this.Resolver.FindMethodDeclarations(methodReference, args, false, true); // find Add method with matching parameters count
				if (constructors == null || constructors.Count == 0) {
					return null;
				}
				foreach (IElement element in constructors) {
					IMemberElement method = element as IMemberElement;
					if (method != null) {
						ITypeReferenceExpression type = this.GetTypeFromArguments(methodReference, method, args, expr);
						if (type != null) {
							return type;
						}
					}
				}
			}
			// An array creation yields its element type. For example, new Func<int>[] { lambda }
			// gives Func<int>. A base type that is not an array gives null.
			IArrayCreateExpression arrayCreation = topParent as IArrayCreateExpression;
			if (arrayCreation != null) {
				// int[] lst = new[] {lambda};
				// int[] lst = new int[] {lambda};
				ITypeReferenceExpression baseType = arrayCreation.BaseType;
				if (baseType == null || !baseType.IsArrayType) {
					return null;
				}
				return baseType.BaseType;
			}
			return null;
		}

		/// <summary>
		/// Handles lambdas whose value flows out as a return value: from return, from yield return,
		/// or as the body of an expression lambda.
		/// </summary>
		private ITypeReferenceExpression GetReturnContext(IExpression expression) {
			IElement child;
			IElement topParent = this.GetExpressionTopParent(expression, out child);
			IReturnStatement returnStmt = topParent as IReturnStatement;
			if (returnStmt != null && returnStmt.Expression == child) {
				//case: return lambda;
				IAnonymousMethodExpression anonMethod = this.GetParent(returnStmt, typeof(IAnonymousMethodExpression)) as IAnonymousMethodExpression;
				if (anonMethod != null) {
					LambdaInferenceResult result = this.Resolve(anonMethod);
					if(result == null) {
						return null;
					}
					return result.LambdaReturnType;
				}
				else {
					IHasType parentMethod = returnStmt.ParentMember as IHasType;
					if (parentMethod == null) {
						return null;
					}
					return parentMethod.Type;
				}
			}
			IYieldReturnStatement yieldReturnStmt = topParent as IYieldReturnStatement;
			if (yieldReturnStmt != null && yieldReturnStmt.Expression == child) {
				// case: yield return lambda;
				IHasType parentMethod = yieldReturnStmt.ParentMember as IHasType;
				if (parentMethod == null) {
					return null;
				}
				ITypeReferenceExpression returnType = parentMethod.Type;
				if (returnType == null) {
					return null;
				}
				// Yield return only works when the member's return type resolves to an activated
				// IEnumerable<T> or IEnumerator<T>. The result is T, so yield return inside
				// IEnumerable<Func<int>> gives Func<int>.
				ITypeElement declaration = this.Resolver.ResolveType(returnType) as ITypeElement;
				if (declaration == null || (declaration.FullName != STR_SystemCollectionsGenericIEnumerable && declaration.FullName != STR_SystemCollectionsGenericIEnumerator)) {
					return null;
				}
				IGenericElement element = declaration as IGenericElement;
				if (element == null || !element.IsActivatedGeneric) {
					return null;
				}
				ITypeParameterCollection typeParameters = element.TypeParameters;
				if (typeParameters == null || typeParameters.Count != 1) {
					return null;
				}
				ITypeParameter typeParameter = typeParameters[0];
				if (typeParameter == null) {
					return null;
				}
				return typeParameter.ActivatedType;
			}
			// Expression-bodied lambda: the expression's direct parent is an anonymous method, so
			// its type is that method's inferred return type.
			IAnonymousMethodExpression parentAnonMethod = expression.Parent as IAnonymousMethodExpression;
			if (parentAnonMethod != null) {
				// return (Func<int>)()=> {return lambda;});
				LambdaInferenceResult result = this.Resolve(parentAnonMethod);
				if (result == null) {
					return null;
				}
				return result.LambdaReturnType;
			}
			return null;
		}

		/// <summary>
		/// Returns the cast's target type only when the lambda (after unwrapping) is the operand
		/// being cast.
		/// </summary>
		private ITypeReferenceExpression GetTypeCastContext(IExpression expression) {
			if (expression == null) {
				return null;
			}
			IElement child;
			IElement topParent = this.GetExpressionTopParent(expression, out child);
			ITypeCastExpression typeCast = topParent as ITypeCastExpression;
			if (typeCast == null) {
				return null;
			}
			if (typeCast.Target != child) {
				return null;
			}
			// (Func<int>)lambda;
			return typeCast.TypeReference;
		}

		/// <summary>
		/// Only fields, local variable declarations and parameters are treated as possible
		/// delegate-typed variables. Their resolved type is returned when it is a type element.
		/// </summary>
		private ITypeElement GetDelegateTypeFromVariable(IElement declaration) {
			if (declaration == null) {
				return null;
			}
			if (!(declaration is IFieldElement) && !(declaration is IVariableDeclarationStatement) && !(declaration is IParameterElement)) {
				return null;
			}
			return this.Resolver.ResolveElementType(declaration) as ITypeElement;
		}

		/// <summary>
		/// Accepts either a method reference itself or an element whose Source is one, such as a
		/// call whose callee is a method reference.
		/// </summary>
		private IMethodReferenceExpression GetMethodReference(IElement element) {
			IMethodReferenceExpression methodReference = element as IMethodReferenceExpression;
			if(methodReference != null) {
				return methodReference;
			}
			IWithSource withSource = element as IWithSource;
			if (withSource == null) {
				return null;
			}
			return withSource.Source as IMethodReferenceExpression;
		}

		/// <summary>
		/// For an extension method called through an instance, prepends a placeholder object
		/// argument so argument positions line up with the method's this parameter. For example,
		/// list.Where(lambda) becomes [object, lambda], mapping the lambda to parameter index 1. If
		/// the source resolves to a type or cannot be resolved, the arguments stay unchanged.
		/// </summary>
		private IExpressionCollection GetContextArguments(IElement element, IElement context, IExpressionCollection arguments) {
			IMethodElement method = context as IMethodElement;
			if (method == null || !method.IsExtensionMethod()) {
				return arguments;
			}
			IMethodReferenceExpression reference = this.GetMethodReference(element);
			if (reference == null || reference.Source == null) {
				return arguments;
			}
			IWithSource withSource = reference;
			if (withSource == null) {
				return arguments;
			}
			IElementReferenceExpression elementReference = withSource.Source as IElementReferenceExpression;
			if (elementReference != null) {
				IElement declaration = this.Resolver.FindFirstDeclaration(elementReference);
				if (declaration == null || ElementFilters.IsType(declaration)) {
					return arguments;
				}
			}
			// location = known source of the Method Reference (should not be a Type reference)
			LiteExpressionCollection argumentsWithContextAdded = new LiteExpressionCollection();
			LitePrimitiveExpression concreteInstance = new LitePrimitiveExpression(PrimitiveType.Object);
			argumentsWithContextAdded.Add(concreteInstance);
			if (arguments != null) {
				argumentsWithContextAdded.AddRange(arguments);
			}
			return argumentsWithContextAdded;			
		}

		/// <summary>
		/// Returns the declared parameter type matching the lambda's argument position in the given
		/// member's signature. It returns null for missing inputs or an empty argument list.
		/// </summary>
		private ITypeReferenceExpression GetTypeFromArguments(IElement element, IMemberElement declaration, IExpressionCollection arguments, IExpression expression) {
			if (element == null || declaration == null || arguments == null || arguments.Count == 0) {
				return null;
			}
			IExpressionCollection contextArguments = this.GetContextArguments(element, declaration, arguments);
			if (contextArguments == null) {
				return null;
			}
			TypeInferenceContext typeContext = new TypeInferenceContext(this.Resolver, declaration, contextArguments);
			// case: Class.Method(argument0, ...)
			return typeContext.GetParameterTypeForArgument(expression);
		}

		/// <summary>
		/// Gathers candidate types from every declaration the call resolves to, one per overload
		/// that yields a type. The result can be an empty collection when none fits.
		/// </summary>
		private ITypeReferenceExpressionCollection GetTypeFromCallContext(IElement element, IExpressionCollection arguments, IExpression expression) {
			if (element == null || expression == null || arguments == null) {
				return null;
			}
			LiteTypeReferenceExpressionCollection types = new LiteTypeReferenceExpressionCollection();
			IElementCollection declarations = this.GetDeclarations(element);
			if (declarations == null) {
				return null;
			}
			if(declarations.Count == 0) {
				return null;
			}
			foreach (IElement declaration in declarations) {
				if (declaration != null) {
					IMemberElement member = declaration as IMemberElement;
					// new SomeDelegate(lambda): the created delegate type itself is a candidate.
					// The declaration is still also matched by arguments below.
					if(member is IDelegateElement) {
						IObjectCreationExpression objectCreation = element as IObjectCreationExpression;
						if(objectCreation != null) {
							types.Add(objectCreation.ObjectType);
						}
					}
					// Calling a delegate-typed variable: the variable's type is used as the
					// signature to match the arguments against.
					ITypeElement delegateType = this.GetDelegateTypeFromVariable(declaration);
					if (delegateType != null) {
						// Func<int> lambda = (argI) => { return methodCall(argI) };
						// SomeType methodCall(int param);
						member = delegateType;
					}
					ITypeReferenceExpression type = this.GetTypeFromArguments(element, member, arguments, expression);
					if (type != null) {
						types.Add(type);
					}
				}
			}
			return types;
		}

		private ITypeReferenceExpressionCollection GetExpressionCallContext(IExpression expression) {
			if (expression == null) {
				return null;
			}
			IElement child;
			IElement topParent = this.GetExpressionTopParent(expression, out child);
			if (topParent == null) {
				return null;
			}
			// Uses the unwrapped child so a parenthesized or conditional argument is found in the
			// call's argument list.
			if(child is IExpression) {
				expression = (IExpression)child;
			}
			IMethodCallExpression methodCallExpression = topParent as IMethodCallExpression;
			if (methodCallExpression != null) {
				return this.GetTypeFromCallContext(methodCallExpression, methodCallExpression.Arguments, expression);
			}
			IMethodCallStatement methodCallStatement = topParent as IMethodCallStatement;
			if (methodCallStatement != null) {
				return this.GetTypeFromCallContext(methodCallStatement, methodCallStatement.Arguments, expression);
			}
			IObjectCreationExpression objectCreationExpression = topParent as IObjectCreationExpression;
			if (objectCreationExpression != null) {
				return this.GetTypeFromCallContext(objectCreationExpression, objectCreationExpression.Arguments, expression);
			}
			IIndexerExpression indexerExpression = topParent as IIndexerExpression;
			if (indexerExpression != null) {
				return this.GetTypeFromCallContext(indexerExpression, indexerExpression.Arguments, expression);
			}
			return null;
		}

		/// <summary>
		/// Copies the return and delegate types into the result and maps each lambda parameter name
		/// to the delegate parameter type at the same position. Lambda parameters beyond the
		/// delegate's count map to null, and a repeated name keeps its first mapping.
		/// </summary>
		private LambdaInferenceResult GetLambdaTypeBindingResult(ITypeReferenceExpression lambdaType, ITypeReferenceExpression returnType, ITypeReferenceExpressionCollection parameterTypes, IAnonymousMethodExpression lambda) {
			LambdaInferenceResult result = new LambdaInferenceResult();
			if (returnType != null) {
				result.LambdaReturnType = returnType;
			}
			if (lambdaType != null) {
				result.LambdaType = lambdaType;
			}
			if (parameterTypes == null) {
				return result;
			}
			IParameterElementCollection parameters = ((IWithParameters)lambda).Parameters;
			if(parameters == null) {
				return result;
			}
			Hashtable lambdaTypes = result.LambdaParameters;
			int parameterTypeCount = parameterTypes.Count;
			int parametersCount = parameters.Count;
			for (int i = 0; i < parametersCount; i++) {
				ITypeReferenceExpression type = null;
				IParameterElement parameter = parameters[i];
				if(i < parameterTypeCount) {
					type = parameterTypes[i];
				}
				if(lambdaTypes != null && !lambdaTypes.ContainsKey(parameter.Name)) {
					lambdaTypes.Add(parameter.Name, type);
				}
			}
			return result;
		}

		/// <summary>
		/// An empty result (LambdaType null) signals that the context type has no resolvable
		/// delegate; Resolve treats that as a failure.
		/// </summary>
		private LambdaInferenceResult GetLambdaTypeBindingResult(ITypeReferenceExpression context, IAnonymousMethodExpression lambda) {
			IDelegateElement lambdaDelegate = TypeInferenceHelper.GetLambdaDelegate(this.Resolver, context);
			if (lambdaDelegate == null) {
				return new LambdaInferenceResult();
			}
			// case lambda(int i) => { return methodCall(i); }
			// delegate void methodCall(int i) => IDelegateElement void methodCall(int i)
			ITypeReferenceExpressionCollection parameterTypes = TypeInferenceHelper.GetParameterTypes(lambdaDelegate.Parameters);
			// case lambda(int i) => { return methodCall(i); }
			// delegate AnotherType methodCall(int i) => TypeName AnotherType
			ITypeReferenceExpression returnType = lambdaDelegate.Type;
			return this.GetLambdaTypeBindingResult(context, returnType, parameterTypes, lambda);
		}

		/// <summary>
		/// Builds System.Func&lt;T1..Tn, TResult&gt; for an explicitly typed lambda from its
		/// declared parameter types and inferred return type, each reduced by ReduceToCommonType.
		/// It returns null for implicitly typed lambdas, for zero parameter types or more than
		/// four, or when any type cannot be reduced.
		/// </summary>
		private ITypeReferenceExpression GetTypeFromAnonymousMethod(IAnonymousMethodExpression lambda){
			if(lambda == null || TypeInferenceHelper.IsImplicitlyTypedAnonymousMethod(lambda) ||
				TypeInferenceHelper.IsImplicitlyTypedLambdaExpression(lambda)){
				return null;
			}
			ITypeReferenceExpressionCollection lambdaOrAnonymousMethodArgumentTypes = TypeInferenceHelper.GetLambdaOrAnonymousMethodArgumentTypes(lambda);
			if(lambdaOrAnonymousMethodArgumentTypes == null || lambdaOrAnonymousMethodArgumentTypes.Count == 0) {
				return null;
			}
			if(lambdaOrAnonymousMethodArgumentTypes.Count > 4) {
				return null;
			}
			IElement type = TypeInferenceHelper.InferLambdaOrAnonymousMethodReturnType(lambda);
			if(type == null) {
				return null;
			}
			ITypeReferenceExpression returnType = LiteModelUtils.CreateTypeReferenceExpression(type);
			if(returnType == null) {
				return null;
			}
			LiteSimpleGenericTypeReferenceExpression result = new LiteSimpleGenericTypeReferenceExpression("System.Func");
			// Attaches the synthetic type to the lambda's parent so it sits where the lambda is in
			// the tree.
			result.SetParent(lambda.Parent);
			foreach (ITypeReferenceExpression lambdaOrAnonymousMethodArgumentType in lambdaOrAnonymousMethodArgumentTypes) {
				ITypeReferenceExpression argumentTypes = LiteModelUtils.ReduceToCommonType(lambdaOrAnonymousMethodArgumentType) as ITypeReferenceExpression;
				if(argumentTypes == null) {
					return null;
				}
				result.AddTypeArgument(argumentTypes);
			}
			ITypeReferenceExpression reducedReturnType = LiteModelUtils.ReduceToCommonType(returnType) as ITypeReferenceExpression;
			if (reducedReturnType == null) {
				return null;
			}
			result.AddTypeArgument(reducedReturnType);
			return result;
		}

		/// <summary>
		/// Context inference comes first. Only when it yields no delegate is the lambda's own
		/// explicit signature tried.
		/// </summary>
		public LambdaInferenceResult Resolve(IAnonymousMethodExpression lambda) {
			ITypeReferenceExpression type = this.GetTypeFromExpressionContext(lambda);
			LambdaInferenceResult result = this.GetLambdaTypeBindingResult(type, lambda);
			if (result.LambdaType == null) {
				type = this.GetTypeFromAnonymousMethod(lambda);
				if(type != null) {
					result = GetLambdaTypeBindingResult(type, lambda);
				}
			}
			return result;
		}

		/// <summary>
		/// When a call resolves to several overloads, only the first candidate type is used.
		/// </summary>
		public ITypeReferenceExpression GetTypeFromExpressionContext(IExpression expression) {
			ITypeReferenceExpressionCollection result = this.GetAllTypesFromExpressionContext(expression);
			if (result == null || result.Count == 0) {
				return null;
			}
			return result[0];
		}

		/// <summary>
		/// The first three contexts give at most one type and end the search. Only the call context
		/// can return several candidates, none, or null.
		/// </summary>
		public ITypeReferenceExpressionCollection GetAllTypesFromExpressionContext(IExpression expression) {
			if (expression == null) {
				return null;
			}
			LiteTypeReferenceExpressionCollection results = new LiteTypeReferenceExpressionCollection();
			ITypeReferenceExpression initializationContext = this.GetInitializationContext(expression);
			if (initializationContext != null) {
				results.Add(initializationContext);
				return results;
			}
			ITypeReferenceExpression returnContext = this.GetReturnContext(expression);
			if (returnContext != null) {
				results.Add(returnContext);
				return results;
			}
			ITypeReferenceExpression typeCastContext = this.GetTypeCastContext(expression);
			if (typeCastContext != null) {
				results.Add(typeCastContext);
				return results;
			}
			return this.GetExpressionCallContext(expression);
		}

		/// <summary>
		/// Lazily falls back to the shared ParserServices resolver and caches it for later calls.
		/// </summary>
		ISourceTreeResolver Resolver {
			get {
				if (this._Resolver == null) {
					this._Resolver = ParserServices.SourceTreeResolver;
				}
				return _Resolver;
			}
		}

		#region certain .Net types
		/// <summary>
		/// Compared against resolved FullName values; the `1 suffix is the .NET notation for one
		/// generic type parameter.
		/// </summary>
		const string STR_SystemCollectionsGenericIEnumerable = "System.Collections.Generic.IEnumerable`1";
		const string STR_SystemCollectionsGenericIEnumerator = "System.Collections.Generic.IEnumerator`1";
		#endregion

	}

	/// <summary>
	/// Result of Resolve. LambdaType stays null when no delegate type was found, and
	/// LambdaParameters maps each lambda parameter name to its inferred type, which may be null.
	/// </summary>
	public class LambdaInferenceResult {
		private Hashtable _LambdaParameters;
		private ITypeReferenceExpression _LambdaReturnType;
		private ITypeReferenceExpression _LambdaType;

		public LambdaInferenceResult() {
			// The parameter table is created here, so LambdaParameters is never null.
			this._LambdaParameters = new Hashtable();
		}

		public ITypeReferenceExpression LambdaType {
			get {
				return this._LambdaType;
			}
			set {
				this._LambdaType = value;
			}
		}

		public ITypeReferenceExpression LambdaReturnType {
			get {
				return this._LambdaReturnType;
			}
			set {
				this._LambdaReturnType = value;
			}
		}

		public Hashtable LambdaParameters {
			get {
				return this._LambdaParameters;
			}
		}
	}
}
