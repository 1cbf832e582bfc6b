/*
 * Infers generic type arguments for a call from its argument expressions, and infers a best common
 * type for a set of expressions. A public entry point builds a TypeInferenceContext. The private
 * InferTypes then runs FirstPhase over the arguments and repeats SecondPhase until every type
 * variable is fixed or inference fails. The inference steps (explicit, output, exact, lower bound)
 * record bounds through context.AddToBounds and report a mismatch by setting
 * context.InferenceStepFailed. Nested array references are normalised by InvertArray and
 * ReduceArrays before comparison. Lambdas and anonymous methods are activated against the
 * delegate's parameter types and reused through the resolving cache.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;

namespace DevExpress.SolriNex.StructuralParser {
    public class TypeInference {
        #region consts
        /// <summary>
        /// These names are compared case-insensitively against a declaration's FullName in
        /// IsArrayInterface. They let an array match a single-argument list, collection or
        /// enumerable interface during inference.
        /// </summary>
        const string STR_ListPath = "system.collections.generic.IList`1";
        const string STR_CollectionPath = "system.collections.generic.ICollection`1";
        const string STR_EnumerablePath = "system.collections.generic.IEnumerable`1";
        #endregion
        /// <summary>
        /// Filled lazily by the Resolver property. The overloads that take a resolver overwrite it,
        /// and the new value stays in effect for later calls on the same instance.
        /// </summary>
        ISourceTreeResolver _Resolver;
        /// <summary>
        /// Limits how deep SecondPhase may recurse. Once iteration exceeds this value, SecondPhase
        /// returns false instead of continuing to look for variables to fix.
        /// </summary>
        int _MaxIterations = 2000;

        /// <summary>
        /// Searches depth-first through type and its base types for one whose FullName equals
        /// typeToFind's, and returns the first match in GetBaseTypes order. It returns null when
        /// either argument is null or nothing matches. A dynamic type is returned as is, so it
        /// stands in for any target.
        /// </summary>
        ITypeElement FindInBaseTypes(ISourceTreeResolver resolver, ITypeElement type, ITypeElement typeToFind) {
            if (type == null || typeToFind == null)
                return null;

            // Do not try to find dynamic type in base types
            if (type is IDynamicTypeElement)
                return type;

            if (type.FullName == typeToFind.FullName)
                return type;

            // A type whose base types cannot be obtained ends this branch of the search without a
            // match.
            ITypeElement[] baseTypes = type.GetBaseTypes(resolver);
            if (baseTypes == null)
                return null;

            int baseTypeCount = baseTypes.Length;
            for (int i = 0; i < baseTypeCount; i++) {
                ITypeElement element = FindInBaseTypes(resolver, baseTypes[i], typeToFind);
                if (element != null)
                    return element;
            }

            return null;
        }
        /// <summary>
        /// Decides whether ud, a type found in the base hierarchy, can be exactly matched with vd.
        /// The names and the type-parameter counts must agree, and each pair of resolved, already
        /// fixed activated types must be equal. When ud is dynamic, the name and count checks are
        /// skipped and every vd parameter is paired with a new dynamic reference.
        /// </summary>
        bool CanApplyExactInference(TypeInferenceContext context, ITypeElement vd, ITypeElement ud) {
            bool isDynamic = ud is IDynamicTypeElement;

            // Do not check type for dynamic types
            if (!LiteModelUtils.NamesMatch(vd, ud) && !isDynamic)
                return false;

            ITypeParameterCollection vdParams = vd.TypeParameters;
            ITypeParameterCollection udParams = ud.TypeParameters;

            // Both types being non-generic with matching names is enough. If only one of them has
            // type parameters, they cannot match.
            if (vdParams == null && udParams == null)
                return true;

            if (vdParams == null || udParams == null)
                return false;

            // A count mismatch is tolerated for dynamic types because udParams is never indexed in
            // that case.
            if (vdParams.Count != udParams.Count && !isDynamic)
                return false;

            int typeCount = vdParams.Count;

            for (int i = 0; i < typeCount; ++i) {
                ITypeReferenceExpression vp = vdParams[i].ActivatedType;
                ITypeReferenceExpression up = isDynamic
                    ? new LiteDynamicTypeReferenceExpression()
                    : udParams[i].ActivatedType;

                // An unfixed type parameter cannot contradict anything yet; it receives its bound
                // later through ExactInferenceConstructedTypes.
                if (context.IsUnfixedTypeParameter(vp) || context.IsUnfixedTypeParameter(up))
                    continue;
                if (up == null || vp == null)
                    continue;

                // For arrays, only the outermost ranks after inversion are compared here; element
                // types are not checked at this point.
                if (up.IsArrayType && vp.IsArrayType) {
                    up = InvertArray(up);
                    vp = InvertArray(vp);
                    if (!ArrayRanksAreSame(vp, up))
                        return false;
                } else {
                    // If either activated type has no resolvable declaration, the two types are
                    // treated as not matching.
                    ITypeElement vpType = context.GetDeclaration(vp);
                    ITypeElement upType = context.GetDeclaration(up);
                    if (vpType == null || upType == null)
                        return false;
                    if (vpType.TypeParameters == null || vpType.TypeParameters.Count == 0) {
                        if (!TypeComparer.TypesAreEqual(Resolver, vpType, upType))
                            return false;
                    } else {     // if declaration has type's parameters then it is enough to just check full names
                        if (vpType.FullName != upType.FullName)
                            return false;
                    }
                }
            }    // for

            return true;
        }
        /// <summary>
        /// Wraps source in one array layer per entry of ranks, in list order, so the last rank
        /// becomes the outermost layer. It works on source.Clone() rather than on source. A null
        /// source, or null or empty ranks, returns source itself.
        /// </summary>
        ITypeReferenceExpression CreateArrayReference(ITypeReferenceExpression source, ArrayList ranks) {
            if (source == null)
                return source;

            if (ranks == null || ranks.Count == 0)
                return source;

            ITypeReferenceExpression result = source.Clone() as ITypeReferenceExpression;

            int rankCount = ranks.Count;
            for (int i = 0; i < rankCount; i++) {
                result = result.CreateArrayReference((int)ranks[i]);
            }

            // Gives the rebuilt reference the same parent as source.
            result.SetParent(source.Parent);

            return result;
        }
        /// <summary>
        /// Returns true when the reference's declaration is IList`1, ICollection`1 or
        /// IEnumerable`1, ignoring case. It returns false when the declaration cannot be found.
        /// </summary>
        bool IsArrayInterface(TypeInferenceContext context, ITypeReferenceExpression reference) {
            IElement declaration = context.GetDeclaration(reference);
            if (declaration == null)
                return false;

            string name = declaration.FullName;
            return string.Compare(name, STR_ListPath, true) == 0 || string.Compare(name, STR_CollectionPath, true) == 0 || string.Compare(name, STR_EnumerablePath, true) == 0;
        }
        /// <summary>
        /// Unsafe and UnsafeArray references both count as pointers. LowerBoundInference recurses
        /// into their BaseType.
        /// </summary>
        bool IsPointer(ITypeReferenceExpression reference) {
            return reference.TypeReferenceType == TypeReferenceType.Unsafe ||
                   reference.TypeReferenceType == TypeReferenceType.UnsafeArray;
        }
        bool ArePointers(ITypeReferenceExpression first, ITypeReferenceExpression second) {
            if (first == null || second == null)
                return false;

            return IsPointer(first) && IsPointer(second);
        }
        /// <summary>
        /// Compares only the outermost layer. Two non-arrays count as the same because there is
        /// nothing to compare; an array paired with a non-array does not.
        /// </summary>
        bool ArrayRanksAreSame(ITypeReferenceExpression first, ITypeReferenceExpression second) {
            if (first == null || second == null)
                return false;

            if (!first.IsArrayType && !second.IsArrayType)
                return true;

            if (!first.IsArrayType || !second.IsArrayType)
                return false;

            if (first.Rank != second.Rank)
                return false;

            return true;
        }
        /// <summary>
        /// Reverses the order of nested array layers. Example: rank 1 over rank 2 over int collects
        /// ranks [1, 2], then rebuilds int into rank 1 and then rank 2, giving rank 2 over rank 1
        /// over int. A single-layer array or a non-array is returned unchanged.
        /// </summary>
        ITypeReferenceExpression InvertArray(ITypeReferenceExpression reference) {
            if (reference == null || reference.BaseType == null || !reference.BaseType.IsArrayType)
                return reference;
            ArrayList ranks = new ArrayList();
            ITypeReferenceExpression type = reference;
            for (; type != null && type.IsArrayType; type = type.BaseType) {
                ranks.Add(type.Rank);
            }
            return CreateArrayReference(type, ranks);
        }
        /// <summary>
        /// Peels matching array layers off both references in step, and hands the element types
        /// back through the ref parameters for the caller to recurse on. Example: source
        /// IEnumerable&lt;T&gt; and type string[] take the interface branch, leaving type string
        /// and source T, so the method returns true. Success depends only on source ending as a
        /// non-null, non-array reference.
        /// </summary>
        bool ReduceArrays(TypeInferenceContext context, ref ITypeReferenceExpression source, ref ITypeReferenceExpression type) {
            if (source == null || type == null)
                return false;
            // When neither reference is an array, both are left untouched and the method reports
            // success.
            if (!source.IsArrayType && !type.IsArrayType)
                return true;

            // Both references are inverted so that each loop iteration peels the corresponding
            // layer from each side.
            source = InvertArray(source);
            type = InvertArray(type);

            if (source == null || type == null)
                return false;

            while (source != null && type != null && (source.IsArrayType || type.IsArrayType)) {
                if (ArrayRanksAreSame(source, type)) {
                    source = source.BaseType;
                    type = type.BaseType;
                } else if (type.IsArrayType && IsArrayInterface(context, source)) {
                    type = type.BaseType;
                    if (source.TypeArguments == null || source.TypeArguments.Count == 0)
                        return false;

                    // A collection interface with no type argument has no element type to pair
                    // with, so the reduction fails.
                    source = source.TypeArguments[0];
                } else
                    break;
            }
            return source != null && !source.IsArrayType;
        }
        /// <summary>
        /// Walks the arguments from left to right. Explicitly typed lambdas and anonymous methods
        /// get explicit inference; every other argument gets output inference. The walk stops at an
        /// argument with neither a parameter nor a parameter type, at the first failed step, or
        /// after the first argument bound to a params parameter.
        /// </summary>
        void FirstPhase(TypeInferenceContext context, IExpressionCollection arguments) {
            if (context == null || arguments == null)
                return;

            int argumentsCount = arguments.Count;
            for (int i = 0; i < argumentsCount; i++) {
                // The failure flag is cleared before each argument and again in finally. A
                // failure, even one ending in an exception, therefore never carries over to the
                // next argument or into SecondPhase.
                context.InferenceStepFailed = false;
                try {
                    IExpression argument = arguments[i];

                    IParameterElement parameter = context.GetParameterForArgument(argument);
                    ITypeReferenceExpression type = context.GetParameterTypeForArgument(argument);

                    if (parameter == null && type == null)
                        break;
                    // For a params parameter the element type is inferred against, e.g. params
                    // int[] gives int. The loop then ends after this argument.
                    if (parameter != null && parameter.IsParamArray && type != null && type.IsArrayType)
                        type = type.BaseType;
                    if (TypeInferenceHelper.IsExplicitlyTypedLambdaExpression(argument) || TypeInferenceHelper.IsExplicitlyTypedAnonymousMethod(argument))
                        ExplicitTypeInference(context, argument, type);
                    else
                        OutputTypeInference(context, argument, type);

                    if (context.InferenceStepFailed)
                        break;

                    if (parameter != null && parameter.IsParamArray)
                        break;
                } finally {
                    context.InferenceStepFailed = false;
                }
            }
        }
        /// <summary>
        /// Performs one fixing round per call, then recurses. Independent unfixed variables are
        /// fixed first; if there are none, dependent ones are fixed. If neither kind exists while
        /// unfixed variables remain, inference fails. typeVariables is read before this round's
        /// fixing, so success is returned by the call that finds no unfixed variables at all.
        /// </summary>
        bool SecondPhase(TypeInferenceContext context, IExpressionCollection arguments, int iteration) {
            if (iteration > _MaxIterations)
                return false;
            // The counter is passed by value, so each recursive call receives the incremented
            // depth.
            iteration++;
            StringCollection typeVariables = context.GetUnfixedTypeVariables();
            StringCollection variables = context.GetIndependentTypeVariables(arguments, typeVariables);

            if (variables != null && variables.Count > 0) {
                if (!context.FixTypeVariables(variables))
                    // Type argument inference failed
                    return false;
            } else {
                variables = context.GetDependentTypeVariables(arguments, typeVariables);

                if (variables != null && variables.Count > 0) {
                    if (!context.FixTypeVariables(variables))
                        // Type arguments inference failed
                        return false;
                } else if (typeVariables.Count > 0)
                    // Type arguments inference failed
                    return false;
            }

            if (typeVariables.Count == 0)
                // Each argument has type
                return true;

            // For all arguments where:
            // (1) the corresponding argument is an anonymous function,
            // (2) the corresponding argument is a method group, or
            // (3) the corresponding argument is an implicitly typed argument that has undergone lambda expression
            // inference (§7.4.2.9), and
            // where the parameter type contains method type parameters, but not the input type parameters:
            SecondPhaseOutputInference(context, arguments);

            return SecondPhase(context, arguments, iteration);
        }
        /// <summary>
        /// For every argument, runs output inference again for each output type that is still an
        /// unfixed parameter and does not appear among the argument's input types. An argument with
        /// several such output types is inferred once for each of them.
        /// </summary>
        void SecondPhaseOutputInference(TypeInferenceContext context, IExpressionCollection arguments) {
            int argumentCount = arguments.Count;
            for (int i = 0; i < argumentCount; i++) {
                IExpression argument = arguments[i];
                ITypeReferenceExpression type = context.GetParameterTypeForArgument(argument);
                ITypeReferenceExpressionCollection inputTypes = context.GetInputTypes(argument, type);
                ITypeReferenceExpressionCollection outputTypes = context.GetOutputTypes(argument, type);
                if (outputTypes == null || outputTypes.Count == 0)
                    continue;

                int outputCount = outputTypes.Count;
                for (int j = 0; j < outputCount; j++) {
                    if (context.IsUnfixedTypeParameter(outputTypes[j]) &&
                        !TypeInferenceHelper.ContainsTypeParameter(inputTypes, outputTypes[j]))
                        OutputTypeInference(context, argument, type);
                }
            }
        }
        /// <summary>
        /// Matches the lambda's declared parameter types exactly against the delegate's parameter
        /// types. That matching is skipped when either list is empty or the counts differ. The
        /// lambda's resolved return type then becomes a lower bound for the delegate's return type.
        /// </summary>
        void ExplicitTypeInference(TypeInferenceContext context, IExpression e, ITypeReferenceExpression t) {
            ITypeReferenceExpressionCollection expressionParameterTypes = TypeInferenceHelper.GetLambdaOrAnonymousMethodArgumentTypes(e);
            ITypeReferenceExpressionCollection delegateParameterTypes = context.GetDelegateParameterTypes(t);
            ExactInference(context, expressionParameterTypes, delegateParameterTypes);
            ITypeReferenceExpression delegateReturnType = context.GetDelegateReturnType(t);
            // Use 'accurate' return expression
            IElement expressionReturnType = InferReturnType(context, e, t);
            if (expressionReturnType != null)
                LowerBoundInference(context, context.GetTypeReference(expressionReturnType), delegateReturnType);
        }
        /// <summary>
        /// Only IAnonymousMethodExpression instances qualify. They qualify when they have no
        /// parameters or when every parameter has a type; any parameter without a type rules the
        /// expression out.
        /// </summary>
        bool CanInferReturnTypeForOutputInference(IExpression e) {
            // Empty anonymous methods could be re-activated by second "output parameter" pass
            // (even if "activation" parameters are not changing)) - need to forbid this
            // (Lambdas with unknown parameters are forbidden, so no need to revist this)
            IAnonymousMethodExpression anonRes = e as IAnonymousMethodExpression;
            if (anonRes == null)
                return false;
            IParameterElementCollection parms = anonRes.Parameters;
            if (parms == null || parms.Count == 0)
                return true;
            int parmCount = parms.Count;
            for (int i = 0; i < parmCount; i++) {
                IParameterElement parm = parms[i];
                if (parm == null || parm.Type == null)
                    return false;
            }
            return true;
        }
        /// <summary>
        /// Handles three kinds of argument. A lambda or anonymous method is activated against the
        /// delegate and its return type lower-bounds the delegate's return type. A method group's
        /// matching method uses its declared return type in the same way. Any other expression's
        /// type lower-bounds t.
        /// </summary>
        void OutputTypeInference(TypeInferenceContext context, IExpression e, ITypeReferenceExpression t) {
            if (TypeInferenceHelper.IsLambdaExpression(e) || TypeInferenceHelper.IsAnonymousMethod(e)) {
                ITypeReferenceExpression delegateReturnType = context.GetDelegateReturnType(t);
                IElement expressionReturnType = null;
                LambdaExpressionInfo info = ActivateLambdaExpression(context, e, t);
                if (info != null) {
                    if (info.ReturnType != null)
                        expressionReturnType = info.ReturnType;
                    else if (CanInferReturnTypeForOutputInference(info.ActivatedExpression)) {
                        // The inferred type is stored on the shared LambdaExpressionInfo. A later
                        // pass with the same activation parameters then takes it from
                        // info.ReturnType instead of re-inferring.
                        expressionReturnType = InferReturnType(context, info.ActivatedExpression, t);
                        // Remember Return Type for "reference lambda"
                        info.ReturnType = expressionReturnType;
                    }
                }
                if (expressionReturnType != null)
                    LowerBoundInference(context, context.GetTypeReference(expressionReturnType), delegateReturnType);
            } else {
                if (TypeInferenceHelper.IsMethodGroup(e)) {
                    IMethodElement method = context.GetMatchingMethod(e);
                    if (method != null) {
                        ITypeReferenceExpression methodReturnType = method.Type;
                        if (methodReturnType != null)
                            LowerBoundInference(context, methodReturnType, context.GetDelegateReturnType(t));
                        // Once a matching method is found, the general expression path is skipped
                        // even when that method has no return type.
                        return;
                    }
                }
                IElement returnType = InferReturnType(context, e, t);
                if (returnType == null)
                    return;

                // Params argument (like in Foo(params DateTime[]), Foo({1, 2}))
                ITypeReferenceExpression returnReference = returnType as ITypeReferenceExpression;
                if (returnReference != null && returnReference.IsArrayType) {
                    IParameterElement parameter = context.GetParameterForArgument(e);
                    // This mirrors FirstPhase, which already reduced t to the element type for a
                    // params parameter. Example: a DateTime[] expression passed last to params
                    // DateTime[] is inferred as DateTime against DateTime.
                    if (parameter != null && parameter.IsParamArray && context.IsLastArgument(e))
                        returnType = returnReference.BaseType;
                }
                LowerBoundInference(context, context.GetTypeReference(returnType), t);
            }
        }
        /// <summary>
        /// If v is an unfixed type parameter, u is recorded as its bound. Two arrays are reduced to
        /// their element types and matched again, and a failed reduction sets the failure flag.
        /// Otherwise the type arguments of the two declarations are matched pairwise.
        /// </summary>
        void ExactInference(TypeInferenceContext context, ITypeReferenceExpression u, ITypeReferenceExpression v) {
            if (context.IsUnfixedTypeParameter(v)) {
                context.AddToBounds(v, u);
            } else {
                ITypeReferenceExpression type = u;
                ITypeReferenceExpression source = v;
                if (u.IsArrayType && v.IsArrayType) {
                    if (ReduceArrays(context, ref source, ref type)) {
                        // type came from u and source from v, so the recursive call keeps the
                        // original u, v order.
                        ExactInference(context, type, source);
                        return;
                    }
                    context.InferenceStepFailed = true;
                } else {
                    ITypeElement ud = context.GetDeclaration(u);
                    ITypeElement vd = context.GetDeclaration(v);
                    ExactInferenceConstructedTypes(context, ud, vd);
                }
            }
        }
        /// <summary>
        /// Matches the two lists position by position. Nothing happens unless both are non-empty
        /// and the same length.
        /// </summary>
        void ExactInference(TypeInferenceContext context, ITypeReferenceExpressionCollection u, ITypeReferenceExpressionCollection v) {
            if (u == null || u.Count == 0 || v == null || v.Count == 0 || u.Count != v.Count)
                return;

            int typeCollCount = u.Count;
            for (int i = 0; i < typeCollCount; ++i) {
                ExactInference(context, u[i], v[i]);
            }
        }
        /// <summary>
        /// Runs exact inference on each pair of activated type arguments of u and v. Nothing
        /// happens if v is not generic, or if u is not generic and not dynamic. If u is dynamic,
        /// every parameter of v is paired with a new dynamic reference, so each one receives a
        /// dynamic bound.
        /// </summary>
        void ExactInferenceConstructedTypes(TypeInferenceContext context, IGenericElement u, IGenericElement v) {
            if (u == null || v == null)
                return;

            bool isDynamic = u is IDynamicTypeElement;

            // Do not check type for dynamic types
            if ((!u.IsGeneric && !isDynamic) || !v.IsGeneric)
                return;
            ITypeParameterCollection ud = u.TypeParameters;
            ITypeParameterCollection vd = v.TypeParameters;

            // For dynamic types all types are "Out" types
            if (ud.Count != vd.Count && !isDynamic)
                return;

            // The loop runs over v's parameters; for dynamic u, ud is never indexed, so its count
            // does not matter.
            int typeCollCount = vd.Count;
            for (int i = 0; i < typeCollCount; ++i) {
                ITypeParameter up = isDynamic ? null : ud[i];
                ITypeParameter vp = vd[i];

                if (vp == null)
                    continue;

                ITypeReferenceExpression up2 = up == null
                    ? new LiteDynamicTypeReferenceExpression()
                    : up.ActivatedType;
                ITypeReferenceExpression vp2 = vp.ActivatedType;

                if (up2 != null && vp2 != null)
                    ExactInference(context, up2, vp2);
            } // for
        }
        /// <summary>
        /// True for array-to-array, or for an array u against a single-argument collection
        /// interface v, e.g. int[] against IEnumerable&lt;T&gt;.
        /// </summary>
        bool CanApplyArrayInference(TypeInferenceContext context, ITypeReferenceExpression u, ITypeReferenceExpression v) {
            if (context == null || u == null || v == null)
                return false;

            return (u.IsArrayType && v.IsArrayType) || (u.IsArrayType && IsArrayInterface(context, v));
        }
        /// <summary>
        /// Works through the cases in order. An unfixed v takes u as a bound. Arrays are reduced to
        /// their element types. Pointers recurse on their pointee types. Otherwise v's declaration
        /// is looked up in u's base hierarchy and the type arguments are matched exactly. Example:
        /// string[] against IEnumerable&lt;T&gt; reduces to string and T; string is a reference
        /// type, so T gets the lower bound string.
        /// </summary>
        void LowerBoundInference(TypeInferenceContext context, ITypeReferenceExpression u, ITypeReferenceExpression v) {
            if (context.IsUnfixedTypeParameter(v)) {
                context.AddToBounds(v, u);
                return;
            }

            if (CanApplyArrayInference(context, u, v)) {
                ITypeReferenceExpression type = u;
                ITypeReferenceExpression source = v;
                if (ReduceArrays(context, ref source, ref type)) {
                    // Reference element types continue as lower bounds. Value element types must
                    // match exactly, so int[] against IEnumerable<T> binds T exactly to int.
                    if (context.IsReferenceType(type))
                        LowerBoundInference(context, type, source);
                    else
                        ExactInference(context, type, source);
                    return;
                }
                context.InferenceStepFailed = true;
                return;
            }

            if (ArePointers(u, v)) {
                LowerBoundInference(context, u.BaseType, v.BaseType);
                return;
            }

            ITypeElement ud = context.GetDeclaration(u);
            ITypeElement vd = context.GetDeclaration(v);

            // ud becomes the base type that matches vd. When u has no such base, nothing is
            // inferred and no failure is flagged.
            ud = FindInBaseTypes(Resolver, ud, vd);
            if (ud == null)
                return;

            // A base type was found but its type arguments conflict with vd's, so this step counts
            // as a failure.
            if (!CanApplyExactInference(context, vd, ud)) {
                context.InferenceStepFailed = true;
                return;
            }

            ExactInferenceConstructedTypes(context, ud, vd);
        }
        /// <summary>
        /// For a lambda or anonymous method, the expression it returns is resolved. A returned
        /// nested lambda or anonymous method yields null. Any other expression takes its type from
        /// the context.
        /// </summary>
        IElement InferReturnType(TypeInferenceContext context, IExpression e, ITypeReferenceExpression t) {
            if (TypeInferenceHelper.IsLambdaExpression(e) || TypeInferenceHelper.IsAnonymousMethod(e)) {
                IExpression returnExpression = TypeInferenceHelper.InferLambdaOrAnonymousMethodReturnTypeExpression(e);
                if (TypeInferenceHelper.IsLambdaExpression(returnExpression) || TypeInferenceHelper.IsAnonymousMethod(returnExpression))
                    return null;
                return TypeInferenceHelper.ResolveExpression(Resolver, returnExpression);
            }
            return context.GetExpressionType(e);
        }
        /// <summary>
        /// Activates e against the delegate behind t, using the context's current inference types
        /// for the delegate's generic parameters. An already activated delegate is first traced
        /// back to its generic template. The activated parameter types are then the key for the
        /// lambda cache. It returns null if the delegate, the inference types or the activation is
        /// unavailable.
        /// </summary>
        LambdaExpressionInfo ActivateLambdaExpression(TypeInferenceContext context, IExpression e, ITypeReferenceExpression t) {
            IDelegateElement delegateTemplate = context.GetLambdaDelegate(t);
            if (delegateTemplate == null)
                return null;

            ITypeReferenceExpressionCollection inferenceTypes = context.GetInferenceTypes((IGenericElement)delegateTemplate);
            if (inferenceTypes == null)
                return null;

            if (((IGenericElement)delegateTemplate).IsActivatedGeneric)
                delegateTemplate = ((IGenericElement)delegateTemplate).GenericTemplate as IDelegateElement;

            // Normally called - but light-weight expressions ALWAYS have activated parameters
            IDelegateElement delegateActivated = GenericElementActivator.ActivateGenericElementIfNeeded(delegateTemplate, inferenceTypes) as IDelegateElement;

            if (delegateActivated == null)
                return null;

            LambdaExpressionInfo result = null;
            ITypeReferenceExpressionCollection activationParameters = TypeInferenceHelper.GetParameterTypes(delegateActivated.Parameters);
            result = GetActivatedLambdaFromCache(e, activationParameters);
            if (result == null) {
                IExpression activatedExpression = TypeInferenceHelper.ActivateLambdaExpression(e, activationParameters);
                result = AddActivatedLambdaToCache(e, activatedExpression, activationParameters);
            }
            return result;
        }
        /// <summary>
        /// The cache is consulted only when the global resolving cache is a ResolvingCache and e is
        /// an IAnonymousMethodExpression; otherwise there is never a hit.
        /// </summary>
        LambdaExpressionInfo GetActivatedLambdaFromCache(IExpression e, ITypeReferenceExpressionCollection parameterTypes) {
            ResolvingCache cache = LiteModelUtils.GetResolvingCache() as ResolvingCache;
            if (cache == null)
                return null;
            IAnonymousMethodExpression anonExpression = e as IAnonymousMethodExpression;
            if (anonExpression == null)
                return null;
            return cache.GetActivatedLambda(Resolver, anonExpression, parameterTypes);
        }
        /// <summary>
        /// Without a ResolvingCache, a new LambdaExpressionInfo is returned each time, so a
        /// ReturnType stored on it is not seen by later activations. It returns null when either
        /// expression is not an IAnonymousMethodExpression.
        /// </summary>
        LambdaExpressionInfo AddActivatedLambdaToCache(IExpression e, IExpression result, ITypeReferenceExpressionCollection activationParameters) {
            IAnonymousMethodExpression anonExpression = e as IAnonymousMethodExpression;
            IAnonymousMethodExpression anonResult = result as IAnonymousMethodExpression;
            if (anonExpression == null || anonResult == null)
                return null;
            ResolvingCache cache = LiteModelUtils.GetResolvingCache() as ResolvingCache;
            if (cache == null)
                return new LambdaExpressionInfo(anonExpression, anonResult, activationParameters);
            return cache.AddActivatedLambda(anonExpression, anonResult, activationParameters);
        }
        /// <summary>
        /// When the context has no type variables, both phases are skipped and the result is
        /// reported as successful. The context's inference types are returned in either case.
        /// </summary>
        TypeInferenceResult InferTypes(TypeInferenceContext context, IExpressionCollection expressions) {
            if (context == null)
                return null;

            StringCollection typeVariables = context.TypeVariables;
            bool result = true;
            if (typeVariables != null && typeVariables.Count > 0) {
                FirstPhase(context, expressions);
                result = SecondPhase(context, expressions, 0);
            }
            return new TypeInferenceResult() { InferenceResult = result, Types = context.GetInferenceTypes() };
        }
        /// <summary>
        /// Falls back to ParserServices.SourceTreeResolver on first use if no resolver has been
        /// supplied.
        /// </summary>
        ISourceTreeResolver Resolver {
            get {
                if (_Resolver == null)
                    _Resolver = ParserServices.SourceTreeResolver;
                return _Resolver;
            }
        }
        /// <summary>
        /// Uses whichever resolver this instance currently holds, including one set by an earlier
        /// call to a resolver-taking overload.
        /// </summary>
        public TypeInferenceResult InferTypes(IMemberElement member, IExpressionCollection arguments) {
            if (member == null)
                return null;
            TypeInferenceContext context = new TypeInferenceContext(Resolver, member, arguments);
            return InferTypes(context, arguments);
        }
        /// <summary>
        /// argumentTypes goes to the context alongside the arguments. The resolver passed here
        /// replaces the stored one for all later calls.
        /// </summary>
        public TypeInferenceResult InferTypes(ISourceTreeResolver resolver, IMemberElement member, IExpressionCollection arguments, Hashtable argumentTypes) {
            if (member == null)
                return null;
            _Resolver = resolver;
            TypeInferenceContext context = new TypeInferenceContext(Resolver, member, arguments, argumentTypes);
            return InferTypes(context, arguments);
        }
        public ITypeReferenceExpression InferBestCommonType(ISourceTreeResolver resolver, IExpressionCollection expressions) {
            _Resolver = resolver;
            return InferBestCommonType(expressions);
        }
        /// <summary>
        /// Builds a context from the expressions alone and runs the same inference. It returns the
        /// first inferred type reference, or null for null or empty input or when nothing was
        /// inferred.
        /// </summary>
        public ITypeReferenceExpression InferBestCommonType(IExpressionCollection expressions) {
            if (expressions == null || expressions.Count == 0)
                return null;
            TypeInferenceContext context = new TypeInferenceContext(Resolver, expressions);
            TypeInferenceResult inferenceResult = InferTypes(context, expressions);
            ITypeReferenceExpressionCollection typeReferences = inferenceResult.GetTypeReferences();
            if (typeReferences != null && typeReferences.Count > 0)
                return typeReferences[0];
            return null;
        }
    }
}
