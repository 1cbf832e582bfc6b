/*
 * Holds the working state for inferring generic type arguments at one call site: a table of type
 * variables, maps from each argument to its resolved type and to its target parameter, and caches
 * for delegate, declaration and type-reference lookups. The type variables are either the called
 * member's type parameters or, when no member is given, synthetic names X0, X1 and so on, one per
 * argument. A caller builds an instance and records bounds with AddToBounds. It then asks which
 * variables are unfixed, independent or dependent, and fixes them with FixTypeVariable or
 * FixTypeVariables. GetInferenceTypes and GetTypeReferenceFromVariableContext read back the fixed
 * results. Dependence between variables comes from the input and output types of each argument's
 * delegate-typed parameter.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;

namespace DevExpress.SolriNex.StructuralParser {

    /// <summary>
    /// Every cache below is keyed by element references and nothing in this class clears them, so
    /// an instance is meant to serve a single inference over one argument list.
    /// </summary>
    public class TypeInferenceContext
    {
        /// <summary>
        /// May be null. The Resolver property then falls back to the global source tree resolver.
        /// </summary>
        ISourceTreeResolver _Resolver;
        /// <summary>
        /// Snapshot of the keys of _TypeVariablesContext, built on the first read of TypeVariables
        /// and reused after that.
        /// </summary>
        StringCollection _TypeVariables;
        /// <summary>
        /// Maps a type variable name to its TypeVariableContext. Stays null for a non-generic
        /// member until TypeVariablesContext creates an empty table.
        /// </summary>
        Hashtable _TypeVariablesContext;
        /// <summary>
        /// Maps each argument expression to its resolved type element. GetExpressionType reads it.
        /// </summary>
        Hashtable _ArgumentTypes;
        /// <summary>
        /// Maps each argument expression to the parameter it binds to. Only the constructors that
        /// take a member fill it.
        /// </summary>
        Hashtable _ArgumentParameterMap;
        /// <summary>
        /// Maps each argument expression to a synthetic type reference X{i}. Only the argument-only
        /// constructor fills it.
        /// </summary>
        Hashtable _ArgumentParameterTypeMap;
        /// <summary>
        /// Only stored and exposed through InferenceStepFailed. No method here reads or sets it.
        /// </summary>
        bool _InferenceStepFailed;
        bool _SupportParenslessCalls;
        /// <summary>
        /// Delegate declaration per type reference. Null results are stored too, so a failed lookup
        /// is not repeated.
        /// </summary>
        Hashtable _DeclarationsCache;
        /// <summary>
        /// Declaration per type reference, filled by GetDeclaration and GetTypeReference. A null
        /// declaration is cached as well.
        /// </summary>
        Hashtable _RefTypeHash;
        /// <summary>
        /// Element-to-reference cache, used only when the resolver provides no resolving cache.
        /// </summary>
        Hashtable _TypeRefHash;
        /// <summary>
        /// Compared by reference in IsLastArgument.
        /// </summary>
        IExpression _LastArgument;

        /// <summary>
        /// Delegate parameter types per parameter type reference, filled by GetInputTypes.
        /// </summary>
        Dictionary<ITypeReferenceExpression, ITypeReferenceExpressionCollection> _InputTypesHash;
        /// <summary>
        /// Delegate return types per parameter type reference, filled by GetOutputTypes.
        /// </summary>
        Dictionary<ITypeReferenceExpression, ITypeReferenceExpressionCollection> _OutputTypesHash;

        /// <summary>
        /// Shared setup for every public constructor. The parens-less-call flag is computed from
        /// the last argument, which is null for a null or empty argument list, and GetOutputTypes
        /// later uses it to recognise method groups.
        /// </summary>
        TypeInferenceContext(ISourceTreeResolver resolver, IExpression lastArgument)
        {
            _Resolver = resolver;
            _DeclarationsCache = new Hashtable();
            _RefTypeHash = new Hashtable();
            _TypeRefHash = new Hashtable();

            _LastArgument = lastArgument;
            _SupportParenslessCalls = ParserServices.SupportsParenslessCalls(lastArgument);
        }

        /// <summary>
        /// Inference against a member. The variables are the member's type parameters, argument
        /// types are resolved here, and each argument is bound to its parameter.
        /// </summary>
        public TypeInferenceContext(ISourceTreeResolver resolver, IMemberElement member, IExpressionCollection arguments) : this(resolver, GetLastArgument(arguments))
        {
            ITypeParameterCollection typeParameters = GetTypeParameters(member);
            _TypeVariablesContext = GetTypeInferenceContext(typeParameters);

            // Determine types
            _ArgumentTypes = ArgumentsHelper.ResolveArgumentTypes(Resolver, arguments, false);
            _ArgumentParameterMap = GetArgumentParameterMap(member, arguments);
        }

        /// <summary>
        /// Same as the previous constructor, except the caller supplies argumentTypes. The table is
        /// stored as given, so later changes by the caller are seen here.
        /// </summary>
        public TypeInferenceContext(ISourceTreeResolver resolver, IMemberElement member, IExpressionCollection arguments, Hashtable argumentTypes) : this(resolver, GetLastArgument(arguments))
        {
            ITypeParameterCollection typeParameters = GetTypeParameters(member);
            _TypeVariablesContext = GetTypeInferenceContext(typeParameters);

            _ArgumentTypes = argumentTypes;
            _ArgumentParameterMap = GetArgumentParameterMap(member, arguments);
        }

        /// <summary>
        /// Inference without a member. Argument i gets variable X{i} and a matching type reference,
        /// so GetParameterTypeForArgument answers from ArgumentParameterTypeMap because
        /// ArgumentParameterMap stays empty.
        /// </summary>
        public TypeInferenceContext(ISourceTreeResolver resolver, IExpressionCollection arguments): this(resolver, GetLastArgument(arguments))
        {
            _TypeVariablesContext = GetTypeInferenceContext(arguments);
            _ArgumentTypes = ArgumentsHelper.ResolveArgumentTypes(Resolver, arguments);
            _ArgumentParameterTypeMap = GetArgumentParameterTypeMap(arguments);
        }

        /// <summary>
        /// Returns null for a null or empty collection, otherwise the element at index Count - 1.
        /// </summary>
        static IExpression GetLastArgument(IExpressionCollection arguments)
        {
            if(arguments == null)
                return null;
            int count = arguments.Count;
            if(count == 0)
                return null;
            return arguments[count - 1];
        }

        /// <summary>
        /// Returns null for a member that is not generic, which makes GetTypeInferenceContext
        /// return null as well.
        /// </summary>
        ITypeParameterCollection GetTypeParameters(IMemberElement member)
        {
            IGenericElement generic = member as IGenericElement;
            if(generic == null)
                return null;
            return generic.TypeParameters;
        }

        /// <summary>
        /// For example, i = 2 yields "X2". Both the variable table and the argument type map use
        /// this, so their names line up.
        /// </summary>
        string GetTypeVariableName(int i)
        {
            return "X" + i.ToString();
        }

        /// <summary>
        /// One synthetic variable per argument, marked with IsExpression. IsUnfixedTypeParameter
        /// then skips the enclosing-generic check for these variables.
        /// </summary>
        Hashtable GetTypeInferenceContext(IExpressionCollection arguments)
        {
            if(arguments == null)
                return null;

            Hashtable res = new Hashtable();
            int count = arguments.Count;
            for(int i = 0; i < count; i++)
            {
                string name = GetTypeVariableName(i);
                if(!string.IsNullOrEmpty(name))
                {
                    TypeVariableContext v = new TypeVariableContext(name);
                    v.IsExpression = true;
                    res.Add(name, v);
                }
            }
            return res;
        }

        /// <summary>
        /// Skips null or unnamed type parameters. Two parameters with the same name would make
        /// Hashtable.Add throw.
        /// </summary>
        Hashtable GetTypeInferenceContext(ITypeParameterCollection typeParameters)
        {
            if(typeParameters == null)
                return null;

            Hashtable res = new Hashtable();
            foreach(ITypeParameter typeParameter in typeParameters)
            {
                if(typeParameter == null)
                    continue;
                if(string.IsNullOrEmpty(typeParameter.Name))
                    continue;
                TypeVariableContext v = new TypeVariableContext(typeParameter);
                res.Add(typeParameter.Name, v);
            }
            return res;
        }

        /// <summary>
        /// Always returns a map, empty when the member, its parameter list or the arguments are
        /// missing. Arguments that bind to no parameter are left out.
        /// </summary>
        Hashtable GetArgumentParameterMap(IMemberElement member, IExpressionCollection arguments)
        {
            Hashtable map = new Hashtable();
            if(member == null)
                return map;
            IWithParameters withParameters = member as IWithParameters;
            if(withParameters == null)
                return map;
            if(arguments == null)
                return map;

            int count = arguments.Count;
            for(int i = 0; i < count; i++)
            {
                IExpression argument = arguments[i];
                IParameterElement parameter = GetParameterForArgument(member, argument, i);
                if(parameter == null)
                    continue;
                map.Add(argument, parameter);
            }
            return map;
        }

        /// <summary>
        /// Keyed by the argument expression itself. The argument at index 1, for example, maps to a
        /// new reference named "X1".
        /// </summary>
        Hashtable GetArgumentParameterTypeMap(IExpressionCollection arguments)
        {
            if(arguments == null)
                return null;

            Hashtable map = new Hashtable();
            int count = arguments.Count;
            for(int i = 0; i < count; i++)
            {
                IExpression e = arguments[i];
                ITypeReferenceExpression t = new TypeReferenceExpression(GetTypeVariableName(i));
                map.Add(e, t);
            }
            return map;
        }

        /// <summary>
        /// An argument written as a named initializer with a left side is matched by name. Every
        /// other argument is matched by its position i.
        /// </summary>
        IParameterElement GetParameterForArgument(IMemberElement member, IExpression e, int i)
        {
            if(member == null || e == null)
                return null;
            IAttributeVariableInitializer initializer = e as IAttributeVariableInitializer;
            if(initializer != null && initializer.LeftSide != null)
            {
                string name = initializer.LeftSide.Name;
                return GetNamedParameter(member, name);
            }
            return GetPositionalParameter(member, i);
        }

        /// <summary>
        /// Compares ignoring case when the member's language is not case sensitive. Returns the
        /// first parameter that matches, or null.
        /// </summary>
        IParameterElement GetNamedParameter(IMemberElement member, string name)
        {
            if(member == null || name == null || name.Length == 0)
                return null;
            IWithParameters withParameters = member as IWithParameters;
            if(withParameters == null)
                return null;
            bool caseSensitive = ParserServices.LanguageService.IsLanguageCaseSensitive(member);
            IParameterElementCollection parameters = withParameters.Parameters;
            int count = parameters.Count;
            for(int i = 0; i < count; i++)
            {
                IParameterElement parameter = parameters[i];
                if(string.Compare(parameter.Name, name, !caseSensitive) == 0)
                    return parameter;
            }
            return null;
        }

        /// <summary>
        /// An index past the end binds to the last parameter only when that parameter is a params
        /// array. With 3 parameters and i = 5, i becomes 2, and parameters[2] is returned only if
        /// IsParamArray is true, otherwise null.
        /// </summary>
        IParameterElement GetPositionalParameter(IMemberElement member, int i)
        {
            if(member == null || i < 0)
                return null;
            IWithParameters withParameters = member as IWithParameters;
            if(withParameters == null)
                return null;
            IParameterElementCollection parameters = withParameters.Parameters;
            int count = parameters.Count;
            if(count == 0)
                return null;
            if(i >= count)
            {
                i = count - 1;
                IParameterElement lastParameter = parameters[i];
                if(!lastParameter.IsParamArray)
                    return null;
                return lastParameter;
            }
            return parameters[i];
        }

        /// <summary>
        /// Returns null for a null, empty or unknown name.
        /// </summary>
        TypeVariableContext GetTypeVariableContext(string name)
        {
            if(string.IsNullOrEmpty(name))
                return null;
            if(!TypeVariablesContext.ContainsKey(name))
                return null;
            return TypeVariablesContext[name] as TypeVariableContext;
        }

        /// <summary>
        /// Asks the reference whether it names a type parameter of its enclosing generic member or
        /// type.
        /// </summary>
        bool IsTypeParameter(ITypeReferenceExpression x)
        {
            if(x == null)
                return false;
            return x.IsTypeParameter(GetParentGeneric(x));
        }

        /// <summary>
        /// Starts from the element's resolve point when it has one. It prefers the parent member
        /// over the parent type and returns null when the container is not generic.
        /// </summary>
        IGenericElement GetParentGeneric(IElement element)
        {
            if(element == null)
                return null;

            IHasResolvePoint resolveable = element as IHasResolvePoint;
            if(resolveable != null)
            {
                IElement resolvePoint = resolveable.ResolvePoint;
                if(resolvePoint != null)
                    element = resolvePoint;
            }

            IElement member = element.ParentMember;
            if(member == null)
                member = element.ParentType;
            if(member == null)
                return null;
            return member as IGenericElement;
        }

        /// <summary>
        /// The order follows Hashtable enumeration, not declaration order.
        /// </summary>
        StringCollection GetTypeVariables()
        {
            StringCollection res = new StringCollection();
            foreach(DictionaryEntry entry in TypeVariablesContext)
                res.Add(entry.Key as string);
            return res;
        }

        /// <summary>
        /// Expands each type through GetTypeParameterBounds. A resolved type or an unknown variable
        /// contributes itself, and a variable with bounds contributes its bounds.
        /// </summary>
        void AddBoundsToTypes(ITypeReferenceExpressionCollectionImpl result, ITypeReferenceExpressionCollection bounds)
        {
            if(result == null || bounds == null)
                return;
            int count = bounds.Count;
            for(int i = 0; i < count; i++)
            {
                ITypeReferenceExpression type = bounds[i];
                IElementCollection b = GetTypeParameterBounds(type);
                if(b != null)
                    AddBoundsToTypes(result, b);
            }
        }

        /// <summary>
        /// Copies only the entries that are type references. Anything else in the bounds is
        /// dropped.
        /// </summary>
        void AddBoundsToTypes(ITypeReferenceExpressionCollectionImpl result, IElementCollection bounds)
        {
            if(result == null || bounds == null)
                return;
            int count = bounds.Count;
            for(int i = 0; i < count; i++)
            {
                ITypeReferenceExpression type = bounds[i] as ITypeReferenceExpression;
                if(type != null)
                    result.Add(type);
            }
        }

        /// <summary>
        /// Removes a candidate when HasImplicitConversion(bound, candidate) is false but
        /// HasImplicitConversion(candidate, bound) is true for some bound. The inner loop runs
        /// backwards so RemoveAt never shifts a candidate that is still to be visited.
        /// </summary>
        void RemoveFixCandidates(IElementCollection candidates, IElementCollection bounds)
        {
            if(candidates == null || bounds == null)
                return;
            int boundsCount = bounds.Count;
            for(int i = 0; i < boundsCount; i++)
            {
                IElement bound = bounds[i];
                int candidatesCount = candidates.Count;
                for(int j = candidatesCount - 1; j >= 0; j--)
                {
                    IElement candidate = candidates[j];
                    if(!TypeComparer.HasImplicitConversion(Resolver, bound, candidate) && TypeComparer.HasImplicitConversion(Resolver, candidate, bound))
                        candidates.RemoveAt(j);
                }
            }
        }

        /// <summary>
        /// Keeps candidate i only when HasImplicitConversion(candidate i, candidate j) holds for
        /// every later j. Earlier candidates are not checked. For A, B, C: C is always kept, B is
        /// kept if (B, C) holds, and A is kept if both (A, B) and (A, C) hold.
        /// </summary>
        IElementCollection FindFixCoveringElement(IElementCollection candidates)
        {
            if(candidates == null)
                return null;
            IElementCollection result = new IElementCollection();
            int count = candidates.Count;
            for(int i = 0; i < count; i++)
            {
                IElement candidate1 = candidates[i];
                bool ok = true;
                for(int j = i + 1; j < count; j++)
                {
                    if(!TypeComparer.HasImplicitConversion(Resolver, candidate1, candidates[j]))
                    {
                        ok = false;
                        break;
                    }
                }
                if(ok)
                    result.Add(candidate1);
            }
            return result;
        }

        /// <summary>
        /// Walks from the end and removes element i when it equals any earlier element, so the
        /// first occurrence survives. Removing at i leaves the indices below i, which are still to
        /// be visited, unchanged.
        /// </summary>
        void RemoveDuplicateTypes(IElementCollection elements)
        {
            if(elements == null)
                return;
            int count = elements.Count;
            for(int i = count - 1; i > 0; i--)
            {
                IElement element = elements[i];
                for(int j = i - 1; j >= 0; j--)
                {
                    IElement element1 = elements[j];
                    if(TypeComparer.TypesAreEqual(Resolver, element, element1))
                    {
                        elements.RemoveAt(i);
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Independent means HasDependence(arguments, typeParameter, xj) is false for every
        /// variable xj, including typeParameter itself.
        /// </summary>
        bool IsIndependent(IExpressionCollection arguments, string typeParameter)
        {
            StringCollection typeVariables = TypeVariables;
            int typeVariablesCount = typeVariables.Count;
            for(int i = 0; i < typeVariablesCount; i++)
            {
                string xj = typeVariables[i];
                if(HasDependence(arguments, typeParameter, xj))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// xi depends directly on xj when some argument's parameter type has xj among its input
        /// types and xi among its output types. Only lambda, anonymous-method and method-group
        /// arguments have output types, so other arguments never add a dependence.
        /// </summary>
        bool HasDirectDependence(IExpressionCollection arguments, string xi, string xj)
        {
            if(xi == null || xj == null || arguments == null)
                return false;
            int count = arguments.Count;
            for(int i = 0; i < count; i++)
            {
                IExpression argument = arguments[i];
                ITypeReferenceExpression argumentType = GetParameterTypeForArgument(argument);
                ITypeReferenceExpressionCollection inputTypes = GetInputTypes(argument, argumentType);
                ITypeReferenceExpressionCollection outputTypes = GetOutputTypes(argument, argumentType);
                if(TypeInferenceHelper.ContainsTypeParameter(inputTypes, xj) && TypeInferenceHelper.ContainsTypeParameter(outputTypes, xi))
                    return true;
            }
            return false;
        }

        bool HasDependence(IExpressionCollection arguments, string xi, string xj)
        {
            return HasDependence(arguments, xi, xj, new Dictionary<string, bool>());
        }

        /// <summary>
        /// The pair key joins both names with a newline. A pair seen before returns false, which
        /// ends cycles. Beyond the direct check, it looks for an xk with a direct dependence from
        /// xj to xk, then recurses on (xk, xi).
        /// </summary>
        bool HasDependence(IExpressionCollection arguments, string xi, string xj, Dictionary<string, bool> visited)
        {
            string key = xi + "\n" + xj;
            if(visited.ContainsKey(key))
                return false;
            visited.Add(key, true);
            if(HasDirectDependence(arguments, xi, xj))
                return true;
            StringCollection typeVariables = TypeVariables;
            int typeVariablesCount = typeVariables.Count;
            for(int i = 0; i < typeVariablesCount; i++)
            {
                string xk = typeVariables[i];
                if(HasDirectDependence(arguments, xj, xk) && HasDependence(arguments, xk, xi, visited))
                    return true;
            }
            return false;
        }

        bool HasDependsOnTypeParameter(IExpressionCollection arguments, string typeParameter)
        {
            StringCollection typeVariables = TypeVariables;
            int typeVariablesCount = typeVariables.Count;
            for(int i = 0; i < typeVariablesCount; i++)
            {
                string xj = typeVariables[i];
                if(HasDependence(arguments, xj, typeParameter))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Falls back to ParserServices.SourceTreeResolver and keeps it once the constructor
        /// argument was null.
        /// </summary>
        ISourceTreeResolver Resolver
        {
            get
            {
                if(_Resolver == null)
                    _Resolver = ParserServices.SourceTreeResolver;
                return _Resolver;
            }
        }

        /// <summary>
        /// Creates an empty table on demand, so lookups for a non-generic member return null
        /// instead of throwing.
        /// </summary>
        Hashtable TypeVariablesContext
        {
            get
            {
                if(_TypeVariablesContext == null)
                    _TypeVariablesContext = new Hashtable();
                return _TypeVariablesContext;
            }
        }

        /// <summary>
        /// Lazily empty, so the Hashtable indexer in GetExpressionType returns null for a missing
        /// key instead of failing on a null table.
        /// </summary>
        Hashtable ArgumentTypes
        {
            get
            {
                if(_ArgumentTypes == null)
                    _ArgumentTypes = new Hashtable();
                return _ArgumentTypes;
            }
        }

        /// <summary>
        /// Empty for member-based contexts, in which case GetParameterTypeForArgument finds nothing
        /// here.
        /// </summary>
        Hashtable ArgumentParameterTypeMap
        {
            get
            {
                if(_ArgumentParameterTypeMap == null)
                    _ArgumentParameterTypeMap = new Hashtable();
                return _ArgumentParameterTypeMap;
            }
        }

        /// <summary>
        /// Empty for the argument-only constructor, where GetParameterTypeForArgument then falls
        /// through to ArgumentParameterTypeMap.
        /// </summary>
        Hashtable ArgumentParameterMap
        {
            get
            {
                if(_ArgumentParameterMap == null)
                    _ArgumentParameterMap = new Hashtable();
                return _ArgumentParameterMap;
            }
        }

        /// <summary>
        /// Looks up by name only, so any type parameter with a matching name finds the context.
        /// </summary>
        public TypeVariableContext GetTypeVariableContext(ITypeParameter x)
        {
            if(x != null)
                return GetTypeVariableContext(x.Name);
            return null;
        }

        /// <summary>
        /// Looks up by the reference's name alone. Use IsUnfixedTypeParameter when the reference
        /// must really be a type parameter.
        /// </summary>
        public TypeVariableContext GetTypeVariableContext(ITypeReferenceExpression x)
        {
            if(x != null)
                return GetTypeVariableContext(x.Name);
            return null;
        }

        /// <summary>
        /// Returns name to fixed element for the variables in the Fixed state only. Unfixed
        /// variables are absent.
        /// </summary>
        public Hashtable GetInferenceTypes()
        {
            Hashtable result = new Hashtable();
            foreach(DictionaryEntry entry in TypeVariablesContext)
            {
                TypeVariableContext v = entry.Value as TypeVariableContext;
                if(v.State == TypeVariableState.Fixed)
                    result.Add(entry.Key, v.FixedElement);
            }
            return result;
        }

        /// <summary>
        /// When the child reference resolves to a fixed or bounded type, that replacement is put
        /// into type through IElementModifier.ReplaceChild. This changes type in place, so callers
        /// pass a clone.
        /// </summary>
        ITypeReferenceExpression ReplaceChildTypeReferenceIfNeeded(ITypeReferenceExpression type, ITypeReferenceExpression childType, out bool replaced)
        {
            replaced = false;
            if(type == null || childType == null)
                return type;
            bool fixedType;
            ITypeReferenceExpression declaration = GetTypeReferenceFromVariableContext(childType, out fixedType);
            if(!fixedType)
                return type;
            IElementModifier modifier = type as IElementModifier;
            if(modifier == null)
                return type;
            modifier.ReplaceChild(childType, declaration);
            replaced = true;
            return modifier as ITypeReferenceExpression;
        }

        /// <summary>
        /// Tries three things in order: the variable's fixed element, then its first bound, then a
        /// clone of type with its base type and type arguments replaced recursively. For
        /// IEnumerable&lt;T&gt; with T fixed to int, the clone becomes IEnumerable&lt;int&gt; and
        /// fixedType is true. When nothing is replaced, the original type is returned and the clone
        /// is discarded.
        /// </summary>
        public ITypeReferenceExpression GetTypeReferenceFromVariableContext(ITypeReferenceExpression type, out bool fixedType)
        {
            fixedType = false;
            if(type == null)
                return null;
            TypeVariableContext context = GetTypeVariableContext(type);
            if(context != null)
            {
                if(context.FixedElement != null)
                {
                    fixedType = true;
                    return context.FixedElement as ITypeReferenceExpression;
                }
                if(context.HasNonEmptyBounds)
                {
                    fixedType = true;
                    return context.Bounds[0] as ITypeReferenceExpression;
                }
            }
            ITypeReferenceExpression clone = type.Clone() as ITypeReferenceExpression;
            if(clone == null)
                return type;
            // Giving the clone the original's parent keeps later resolution of the clone in the
            // same scope.
            if(clone is IElementModifier)
                ((IElementModifier)clone).SetParent(type.Parent);
            bool replaced;
            clone = ReplaceChildTypeReferenceIfNeeded(clone, clone.BaseType, out replaced);
            if(replaced)
                fixedType = true;
            ITypeReferenceExpressionCollection typeArguments = clone.TypeArguments;
            if(typeArguments != null)
            {
                foreach(ITypeReferenceExpression typeArg in typeArguments)
                {
                    clone = ReplaceChildTypeReferenceIfNeeded(clone, typeArg, out replaced);
                    if(replaced)
                        fixedType = true;
                }
            }
            if(fixedType)
                return clone;
            return type;
        }

        /// <summary>
        /// Builds one reference per type parameter of generic, in order. Returns null when a
        /// parameter cannot be represented, or when its result is still the bare unresolved
        /// variable.
        /// </summary>
        public ITypeReferenceExpressionCollection GetInferenceTypes(IGenericElement generic)
        {
            if(generic == null)
                return null;

            ITypeParameterCollection typeParameters = generic.TypeParameters;
            if(typeParameters == null || typeParameters.Count == 0)
                return null;

            ITypeReferenceExpression baseType = null;
            IHasType hasType = generic as IHasType;
            if(hasType != null)
                baseType = hasType.Type;

            ITypeReferenceExpressionCollectionImpl res = new ITypeReferenceExpressionCollectionImpl();
            int count = typeParameters.Count;
            for(int i = 0; i < count; i++)
            {
                ITypeParameter typeParameter = typeParameters[i];
                ITypeReferenceExpression type = typeParameter.ActivatedType;
                // True when the activated type has the same name as the member's declared type. An
                // unresolved variable is then still accepted instead of aborting the result.
                bool typeParameterIsActivatedType = type != null && baseType != null && baseType.Name == type.Name;
                bool fixedType;
                ITypeReferenceExpression sa = GetTypeReferenceFromVariableContext(type, out fixedType);
                if(fixedType)
                {
                    res.Add(sa);
                    continue;
                }

                // Without an activated type the lookup above returns null, so a reference is built
                // directly from the type parameter.
                if(sa == null)
                    sa = TypeInferenceHelper.CreateTypeReference(typeParameter);
                if(sa == null)
                    return null;

                TypeVariableContext s = type == null ? GetTypeVariableContext(typeParameter) : GetTypeVariableContext(type);

                if(!typeParameterIsActivatedType && sa != null && s != null && sa.Name == s.Name)
                    return null;
                if(sa != null)
                    res.Add(sa);
            }
            return res;
        }

        /// <summary>
        /// Returns null for an expression missing from the argument types.
        /// </summary>
        public IElement GetExpressionType(IExpression e)
        {
            if(e == null)
                return null;
            return ArgumentTypes[e] as IElement;
        }

        /// <summary>
        /// For a params argument whose parameter is an array, returns the element type, so params
        /// int[] gives int. Without a bound parameter, returns the synthetic X{i} reference, or
        /// null.
        /// </summary>
        public ITypeReferenceExpression GetParameterTypeForArgument(IExpression e)
        {
            if(e == null)
                return null;
            IParameterElement parameter = ArgumentParameterMap[e] as IParameterElement;
            if(parameter != null)
            {
                ITypeReferenceExpression parameterType = parameter.Type;
                if(parameter.IsParamArray && parameterType != null && parameterType.IsArrayType)
                    return parameterType.BaseType;
                return parameterType;
            }
            return ArgumentParameterTypeMap[e] as ITypeReferenceExpression;
        }

        /// <summary>
        /// True only for a known variable whose state is UnFixed.
        /// </summary>
        public bool IsUnfixedTypeParameter(ITypeParameter x)
        {
            if(x == null)
                return false;
            TypeVariableContext tvc = GetTypeVariableContext(x);
            if(tvc == null)
                return false;
            return tvc.State == TypeVariableState.UnFixed;
        }

        /// <summary>
        /// Synthetic variables skip the enclosing-generic check. A member's type parameter must
        /// also resolve as a type parameter, so an ordinary type with the same name is not treated
        /// as a variable.
        /// </summary>
        public bool IsUnfixedTypeParameter(ITypeReferenceExpression x)
        {
            TypeVariableContext tvc = GetTypeVariableContext(x);
            if(tvc == null)
                return false;
            if(tvc.IsExpression)
                return tvc.State == TypeVariableState.UnFixed;
            if(!IsTypeParameter(x))
                return false;
            return tvc.State == TypeVariableState.UnFixed;
        }

        public bool IsUnfixedTypeParameter(string name)
        {
            if(name == null)
                return false;
            TypeVariableContext tvc = GetTypeVariableContext(name);
            if(tvc == null)
                return false;
            return tvc.State == TypeVariableState.UnFixed;
        }

        /// <summary>
        /// A reference whose declaration cannot be found counts as a reference type. Otherwise only
        /// enums and structs count as value types.
        /// </summary>
        public bool IsReferenceType(ITypeReferenceExpression t)
        {
            ITypeElement type = GetDeclaration(t);
            if(type == null)
                return true;
            return !(type is IEnumerationElement) && !(type is IStructElement);
        }

        /// <summary>
        /// Does nothing when v names no variable. Repeated bounds are kept, and FixTypeVariable
        /// removes duplicates later.
        /// </summary>
        public void AddToBounds(ITypeReferenceExpression v, ITypeReferenceExpression u)
        {
            TypeVariableContext tvc = GetTypeVariableContext(v);
            if(tvc == null)
                return;
            tvc.Bounds.Add(u);
        }

        /// <summary>
        /// Returns a new collection holding only t when t has a non-null Source, is not a variable,
        /// or has no bounds. Otherwise it returns the variable's own Bounds collection, so callers
        /// that modify the result change the variable.
        /// </summary>
        public IElementCollection GetTypeParameterBounds(ITypeReferenceExpression t)
        {
            IElementCollection res = new IElementCollection();
            if(t == null)
                return res;
            if(t.Source != null)
            {
                res.Add(t);
                return res;
            }
            TypeVariableContext tvc = GetTypeVariableContext(t);
            if(tvc == null)
            {
                res.Add(t);
                return res;
            }
            IElementCollection bounds = tvc.Bounds;
            if(bounds == null || bounds.Count == 0)
            {
                res.Add(t);
                return res;
            }
            return tvc.Bounds;
        }

        /// <summary>
        /// Returns null, not an empty collection, for null or empty input.
        /// </summary>
        public ITypeReferenceExpressionCollection AddBounds(ITypeReferenceExpressionCollection types)
        {
            if(types != null && types.Count > 0)
            {
                ITypeReferenceExpressionCollectionImpl result = new ITypeReferenceExpressionCollectionImpl();
                AddBoundsToTypes(result, types);
                return result;
            }
            return null;
        }

        /// <summary>
        /// Returns null for null or empty input. Otherwise it returns the type references among
        /// bounds.
        /// </summary>
        public ITypeReferenceExpressionCollection AddBounds(IElementCollection bounds)
        {
            if(bounds != null && bounds.Count > 0)
            {
                ITypeReferenceExpressionCollectionImpl result = new ITypeReferenceExpressionCollectionImpl();
                AddBoundsToTypes(result, bounds);
                return result;
            }
            return null;
        }

        /// <summary>
        /// False for a null parameter or an unknown variable.
        /// </summary>
        public bool HasNonEmptyBounds(ITypeParameter typeParameter)
        {
            if(typeParameter == null)
                return false;
            TypeVariableContext typeVariableContext = GetTypeVariableContext(typeParameter);
            if(typeVariableContext == null)
                return false;
            return typeVariableContext.HasNonEmptyBounds;
        }

        /// <summary>
        /// Same check as the previous overload, by name.
        /// </summary>
        public bool HasNonEmptyBounds(string typeParameter)
        {
            if(typeParameter == null)
                return false;
            TypeVariableContext typeVariableContext = GetTypeVariableContext(typeParameter);
            if(typeVariableContext == null)
                return false;
            return typeVariableContext.HasNonEmptyBounds;
        }

        /// <summary>
        /// Candidates start as a copy of the bounds. They are narrowed by RemoveFixCandidates and
        /// FindFixCoveringElement, and then duplicates are removed. The variable becomes Fixed only
        /// when exactly one type remains. Empty bounds, or two or more remaining types, return
        /// false and leave the state unchanged.
        /// </summary>
        public bool FixTypeVariable(string x)
        {
            TypeVariableContext typeVariableContext = GetTypeVariableContext(x);
            IElementCollection candidates = new IElementCollection();
            IElementCollection bounds = typeVariableContext.Bounds;
            candidates.AddRange(bounds);
            RemoveFixCandidates(candidates, bounds);
            IElementCollection covering = FindFixCoveringElement(candidates);
            RemoveDuplicateTypes(covering);
            if(covering == null || covering.Count != 1)
                return false;
            IElement fixedElement = covering[0];
            typeVariableContext.State = TypeVariableState.Fixed;
            typeVariableContext.FixedElement = fixedElement;
            return true;
        }

        /// <summary>
        /// Keeps trying the remaining variables after one fails. Returns false for an empty list or
        /// if any variable could not be fixed.
        /// </summary>
        public bool FixTypeVariables(StringCollection typeVariables)
        {
            if(typeVariables == null || typeVariables.Count == 0)
                return false;
            int count = typeVariables.Count;
            bool ok = true;
            for(int i = 0; i < count; i++)
            {
                string x = typeVariables[i];
                if(x != null && !FixTypeVariable(x))
                    ok = false;
            }
            return ok;
        }

        /// <summary>
        /// Keeps the order of TypeVariables.
        /// </summary>
        public StringCollection GetUnfixedTypeVariables()
        {
            StringCollection typeVariables = TypeVariables;
            StringCollection result = new StringCollection();
            int typeVariablesCount = typeVariables.Count;
            for(int i = 0; i < typeVariablesCount; i++)
            {
                string typeVariable = typeVariables[i];
                if(IsUnfixedTypeParameter(typeVariable))
                    result.Add(typeVariable);
            }
            return result;
        }

        /// <summary>
        /// Removes each independent variable from the caller's list, which changes that list. The
        /// loop runs backwards so RemoveAt keeps the earlier indices valid, and the result
        /// therefore lists the variables in reverse of the input order.
        /// </summary>
        public StringCollection GetIndependentTypeVariables(IExpressionCollection arguments, StringCollection unfixedTypeVariables)
        {
            StringCollection res = new StringCollection();
            StringCollection typeVariables = TypeVariables;
            int unfixedTypeVariablesCount = unfixedTypeVariables.Count;
            for(int i = unfixedTypeVariablesCount - 1; i >= 0; i--)
            {
                string typeVariable = unfixedTypeVariables[i];
                if(IsIndependent(arguments, typeVariable))
                {
                    res.Add(typeVariable);
                    unfixedTypeVariables.RemoveAt(i);
                }
            }
            return res;
        }

        /// <summary>
        /// Picks only the variables that already have bounds and are not independent, and removes
        /// them from the caller's list in the same backward way.
        /// </summary>
        public StringCollection GetDependentTypeVariables(IExpressionCollection arguments, StringCollection unfixedTypeVariables)
        {
            StringCollection res = new StringCollection();
            StringCollection typeVariables = TypeVariables;
            int unfixedTypeVariablesCount = unfixedTypeVariables.Count;
            for(int i = unfixedTypeVariablesCount - 1; i >= 0; i--)
            {
                string typeVariable = unfixedTypeVariables[i];
                if(HasNonEmptyBounds(typeVariable) && !IsIndependent(arguments, typeVariable))
                {
                    res.Add(typeVariable);
                    unfixedTypeVariables.RemoveAt(i);
                }
            }
            return res;
        }

        Dictionary<ITypeReferenceExpression, ITypeReferenceExpressionCollection> InputTypesHash
        {
            get
            {
                if(_InputTypesHash == null)
                    _InputTypesHash = new Dictionary<ITypeReferenceExpression, ITypeReferenceExpressionCollection>();
                return _InputTypesHash;
            }
        }

        /// <summary>
        /// The cache key is the parameter type reference alone, and e is not used. Null results are
        /// cached too, and a null t returns early because Dictionary keys cannot be null.
        /// </summary>
        public ITypeReferenceExpressionCollection GetInputTypes(IExpression e, ITypeReferenceExpression t)
        {
            if(t == null)
                return null;
            if(InputTypesHash.ContainsKey(t))
                return InputTypesHash[t];
            ITypeReferenceExpressionCollection types = GetDelegateParameterTypes(t);
            InputTypesHash.Add(t, types);
            return types;
        }

        Dictionary<ITypeReferenceExpression, ITypeReferenceExpressionCollection> OutputTypesHash
        {
            get
            {
                if(_OutputTypesHash == null)
                    _OutputTypesHash = new Dictionary<ITypeReferenceExpression, ITypeReferenceExpressionCollection>();
                return _OutputTypesHash;
            }
        }

        /// <summary>
        /// Other argument kinds get null before the cache is consulted. The collection holds the
        /// delegate's return type, or nothing when the delegate has none.
        /// </summary>
        public ITypeReferenceExpressionCollection GetOutputTypes(IExpression e, ITypeReferenceExpression t)
        {
            if(!TypeInferenceHelper.IsLambdaExpression(e) && !TypeInferenceHelper.IsAnonymousMethod(e) && !TypeInferenceHelper.IsMethodGroup(e, _SupportParenslessCalls))
                return null;
            if(t == null)
                return null;
            if(OutputTypesHash.ContainsKey(t))
                return OutputTypesHash[t];
            ITypeReferenceExpressionCollectionImpl res = new ITypeReferenceExpressionCollectionImpl();
            ITypeReferenceExpression returnType = GetDelegateReturnType(t);
            if(returnType != null)
                res.Add(returnType);
            OutputTypesHash.Add(t, res);
            return res;
        }

        /// <summary>
        /// Caches the helper's result, including null.
        /// </summary>
        public IDelegateElement GetLambdaDelegate(ITypeReferenceExpression t)
        {
            if(t == null)
                return null;
            if(_DeclarationsCache.ContainsKey(t))
                return _DeclarationsCache[t] as IDelegateElement;
            IDelegateElement ae = TypeInferenceHelper.GetLambdaDelegate(Resolver, t);
            _DeclarationsCache.Add(t, ae);
            return ae;
        }

        /// <summary>
        /// Null when t does not resolve to a delegate.
        /// </summary>
        public ITypeReferenceExpressionCollection GetDelegateParameterTypes(ITypeReferenceExpression t)
        {
            if(t == null)
                return null;
            IDelegateElement lambdaDelegate = GetLambdaDelegate(t);
            if(lambdaDelegate == null)
                return null;
            return TypeInferenceHelper.GetParameterTypes(lambdaDelegate.Parameters);
        }

        /// <summary>
        /// Null when t does not resolve to a delegate.
        /// </summary>
        public ITypeReferenceExpression GetDelegateReturnType(ITypeReferenceExpression t)
        {
            if(t == null)
                return null;
            IDelegateElement lambdaDelegate = GetLambdaDelegate(t);
            if(lambdaDelegate == null)
                return null;
            return lambdaDelegate.Type;
        }

        /// <summary>
        /// Caches the declaration per reference, including null.
        /// </summary>
        public ITypeElement GetDeclaration(ITypeReferenceExpression reference)
        {
            if(reference == null)
                return null;
            if(_RefTypeHash.ContainsKey(reference))
                return _RefTypeHash[reference] as ITypeElement;
            ITypeElement result = TypeInferenceHelper.GetDeclaration(Resolver, reference);
            _RefTypeHash.Add(reference, result);
            return result;
        }

        /// <summary>
        /// With a resolver cache, a hit returns the shared reference, and a miss converts and
        /// stores the result there. Otherwise the local _TypeRefHash is used. Either way
        /// _RefTypeHash records the declaration behind the result: the resolved declaration when
        /// type is itself a reference, or else type. A later GetDeclaration on the result then hits
        /// the cache.
        /// </summary>
        public ITypeReferenceExpression GetTypeReference(IElement type)
        {
            if(type == null)
                return null;

            ITypeReferenceExpression result = null;
            IResolvingCache resolvingCache = Resolver.GetResolvingCache();
            if(resolvingCache != null)
            {
                if(resolvingCache.ContainsTypeRef(type))
                {
                    result = resolvingCache.GetTypeRef(type);
                    _RefTypeHash[result] = type is ITypeReferenceExpression ? (object)TypeInferenceHelper.GetDeclaration((ITypeReferenceExpression)type) : type;
                    return result;
                }
                result = TypeInferenceHelper.ConvertToTypeReference(type);
                resolvingCache.AddTypeRef(type, result);
            }
            else
            {
                if(_TypeRefHash.ContainsKey(type))
                    return _TypeRefHash[type] as ITypeReferenceExpression;
                result = TypeInferenceHelper.ConvertToTypeReference(type);
                _TypeRefHash.Add(type, result);
            }
            if(type is ITypeReferenceExpression)
                _RefTypeHash[result] = TypeInferenceHelper.GetDeclaration((ITypeReferenceExpression)type);
            else
                _RefTypeHash[result] = type;
            return result;
        }

        /// <summary>
        /// Returns the bound parameter, or null when the argument binds to none.
        /// </summary>
        public IParameterElement GetParameterForArgument(IExpression e)
        {
            if(e == null)
                return null;
            return ArgumentParameterMap[e] as IParameterElement;
        }

        /// <summary>
        /// Builds replacement type arguments. A fixed variable gives its fixed element, a variable
        /// with exactly one bound gives that bound, and anything else stays as it is. Null
        /// arguments are skipped, so the list can be shorter. Returns true if any argument was
        /// replaced.
        /// </summary>
        bool NeedActivateType(ITypeReferenceExpression type, out IEnumerable<ITypeReferenceExpression> correctedTypeArguments)
        {
            correctedTypeArguments = null;
            if(type == null)
                return false;
            ITypeReferenceExpressionCollection typeArguments = type.TypeArguments;
            if(typeArguments == null || typeArguments.Count == 0)
                return false;
            List<ITypeReferenceExpression> correctedTypeArgs = new List<ITypeReferenceExpression>();
            bool res = false;
            foreach(ITypeReferenceExpression typeArg in typeArguments)
            {
                if(typeArg == null)
                    continue;
                TypeVariableContext tvc = GetTypeVariableContext(typeArg);
                if(tvc == null)
                {
                    correctedTypeArgs.Add(typeArg);
                    continue;
                }
                IElementCollection bounds = tvc.Bounds;
                if(tvc.State == TypeVariableState.Fixed)
                {
                    ITypeReferenceExpression fixedTypeArg = tvc.FixedElement as ITypeReferenceExpression;
                    if(fixedTypeArg != null)
                    {
                        correctedTypeArgs.Add(fixedTypeArg);
                        res = true;
                        continue;
                    }
                }
                if(bounds == null || bounds.Count != 1)
                {
                    correctedTypeArgs.Add(typeArg);
                    continue;
                }
                ITypeReferenceExpression boundElement = bounds[0] as ITypeReferenceExpression;
                if(boundElement == null)
                {
                    correctedTypeArgs.Add(typeArg);
                    continue;
                }
                correctedTypeArgs.Add(boundElement);
                res = true;
            }
            correctedTypeArguments = correctedTypeArgs;
            return res;
        }

        /// <summary>
        /// Resolves a method-group argument to the one method that fits its delegate parameter
        /// type. A generic delegate is first activated with the corrected type arguments. Returns
        /// null unless exactly one method matches.
        /// </summary>
        public IMethodElement GetMatchingMethod(IExpression e)
        {
            if(e == null)
                return null;

            IExpression methodGroupReference = LiteModelUtils.GetMethodGroupReference(e);
            if(methodGroupReference == null)
                return null;

            ITypeReferenceExpression parameterType = GetParameterTypeForArgument(e);
            if(parameterType == null)
                return null;

            IDelegateElement parameterDelegate = GetLambdaDelegate(parameterType);
            if(parameterDelegate == null)
                return null;

            IEnumerable<ITypeReferenceExpression> correctedTypeArguments;
            if(NeedActivateType(parameterType, out correctedTypeArguments))
            {
                IGenericElement genericElement = parameterDelegate.GenericTemplate;
                if(genericElement == null) return null;
                parameterDelegate = GenericElementActivator.CreateElement(genericElement, correctedTypeArguments) as IDelegateElement;
                if(parameterDelegate == null) return null;
            }

            IElementCollection matchingMethods = TypeInferenceHelper.GetMethodsForMethodGroupReference(_Resolver, methodGroupReference, parameterDelegate);
            if(matchingMethods == null || matchingMethods.Count != 1)
                return null;
            return matchingMethods[0] as IMethodElement;
        }

        /// <summary>
        /// Compares by reference, not by value.
        /// </summary>
        public bool IsLastArgument(IExpression argument)
        {
            if(argument == null)
                return false;
            return argument == _LastArgument;
        }

        #region Properties
        /// <summary>
        /// Built once from the variable table and reused. The order is Hashtable enumeration order.
        /// </summary>
        public StringCollection TypeVariables
        {
            get
            {
                if(_TypeVariables == null)
                    _TypeVariables = GetTypeVariables();
                return _TypeVariables;
            }
        }

        /// <summary>
        /// A plain flag for callers. This class keeps no rule tied to it.
        /// </summary>
        public bool InferenceStepFailed
        {
            get
            {
                return _InferenceStepFailed;
            }
            set
            {
                _InferenceStepFailed = value;
            }
        }

        #endregion
    }
}
