/*
 * Resolves declarations and types for several kinds of expressions inside the partial resolver.
 * Extension-method lookup searches each imported namespace and its dotted prefixes, then filters
 * candidates against an argument list that puts the receiver first. Other parts infer the element
 * type and rank of array initializers, pick result types for unary and binary operators, look up
 * prototypes for fields, methods and accessors, and find constructor declarations for object
 * creations. BeginResolve and EndResolve reference-count a resolve session: only the outermost
 * pair creates and drops the shared caches, so every BeginResolve must be matched by an
 * EndResolve.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing.Design;
using DevExpress.SolriNex;
using DevExpress.SolriNex.Common;
using System.Resources;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;

namespace DevExpress.SolriNex.StructuralParser {
    public partial class SourceTreeResolver : ISourceTreeResolver {

        #region FindExtensionMethodsInReferencedNamespaces
        /// <summary>
        /// Reads the namespaces imported by the element's file and tries them in import order. Each
        /// namespace is searched first as written, then through its shorter dotted prefixes, and
        /// the first non-empty result is returned. The result is null when the element, project or
        /// file is missing, when the file imports nothing, or when no namespace yields a match.
        /// </summary>
        IElementCollection FindExtensionMethodsInReferencedNamespaces(IProjectElement activeProject, IExpression element,
                                                                      IExpressionCollection arguments, bool filterByArguments,
                                                                      bool isCaseSensitive, bool resolveMethodGroup) {
            if (element == null)
                return null;
            if (activeProject == null)
                return null;
            ISourceFile file = element.FirstFile;
            if (activeProject == null || file == null)
                return null;
            StringCollection namespaces = GetFileImportedNamespaces(activeProject, file);
            if (namespaces == null || namespaces.Count == 0)
                return null;

            IElementCollection methods = null;
            // The signature is computed once and passed to every namespace search, so a single
            // lookup key is used for the whole walk.
            string signature = LiteModelUtils.GetSignaturePart(element, false);
            foreach (string namespaceName in namespaces) {
                methods = FindExtensionMethodsInNamespace(element, activeProject, namespaceName,
                    signature, arguments, isCaseSensitive, filterByArguments, resolveMethodGroup);
                // An empty collection is treated like null, so the search moves on to the parent
                // namespaces and then to the next import.
                if (methods != null && methods.Count > 0)
                    return methods;
                methods = FindExtensionMethodsInParentReferencedNamespaces(activeProject, element, arguments,
                    filterByArguments, namespaceName, signature, isCaseSensitive, resolveMethodGroup);
                if (methods != null && methods.Count > 0)
                    return methods;
            }
            return null;
        }
        #endregion

        #region FindExtensionMethodsInParentReferencedNamespaces
        /// <summary>
        /// Searches shorter and shorter dotted prefixes of namespaceName, stopping at the first
        /// non-empty result.
        /// </summary>
        IElementCollection FindExtensionMethodsInParentReferencedNamespaces(IProjectElement activeProject, IExpression expression,
                                                                           IExpressionCollection arguments, bool filterByArguments,
                                                                           string namespaceName, string signature, bool isCaseSensitive, bool resolveMethodGroup) {
            if (activeProject == null)
                return null;
            // The namespaceName parameter is reused as the loop's current prefix once it has been
            // split into segments.
            string[] subs = namespaceName.Split('.');
            int length = subs.Length;
            IElementCollection matches;
            // The loop stops at i == 2, so a one-segment root is never searched here. For "A.B.C"
            // the prefixes tried are "A.B.C" and then "A.B", and a name without a dot produces no
            // search at all.
            for (int i = length; i > 1; i--) {
                namespaceName = LiteModelUtils.Join(subs, 0, i);
                matches = FindExtensionMethodsInNamespace(expression, activeProject, namespaceName,
                    signature, arguments, isCaseSensitive, filterByArguments, resolveMethodGroup);
                if (matches != null && matches.Count > 0)
                    return matches;
            }
            return null;
        }
        #endregion

        #region GetExtensionMethodArguments
        /// <summary>
        /// Builds the argument list used to match an extension method: the receiver comes first,
        /// followed by the call's own arguments. Null is returned when the element is null or does
        /// not implement IWithSource, because no receiver can be read in that case.
        /// </summary>
        IExpressionCollection GetExtensionMethodArguments(IElement element, IExpressionCollection arguments) {
            if (element == null)
                return null;
            IWithSource withSource = element as IWithSource;
            if (withSource == null)
                return null;
            IExpression source = withSource.Source;
            LiteExpressionCollection extensionArguments = new LiteExpressionCollection();
            // For a call like x.Foo(a), the list becomes [x, a]. When there is no source, only
            // Visual Basic adds an implicit this. In other languages the list then holds only the
            // given arguments.
            if (source != null) {
                extensionArguments.Add(source);
            } else {
                AddBasicThisReferenceForExtensionMethod(extensionArguments, element);
            }
            if (arguments != null)
                extensionArguments.AddRange(arguments);
            return extensionArguments;
        }
        /// <summary>
        /// Adds a synthetic this reference as the receiver, and does so only for Visual Basic
        /// elements.
        /// </summary>
        void AddBasicThisReferenceForExtensionMethod(LiteExpressionCollection extensionArguments, IElement element) {
            if (extensionArguments == null || element == null)
                return;
            if (!IsInVisualBasic(element))
                return;
            IThisReferenceExpression thisReference = null;
            // The node type matches the kind of tree the element comes from: a full
            // ThisReferenceExpression for LanguageElement trees and the lite variant for
            // everything else.
            if (element is LanguageElement) {
                thisReference = new ThisReferenceExpression();
            } else {
                thisReference = new LiteThisReferenceExpression();
            }
            IElementModifier thisModifier = thisReference as IElementModifier;
            // The reference is parented to the element so it resolves within that element's
            // context. If the node does not implement IElementModifier, nothing is added.
            if (thisModifier != null) {
                thisModifier.SetParent(element);
                extensionArguments.Add(thisReference);
            }
        }
        #endregion

        #region FilterExtensionMethods
        /// <summary>
        /// Returns null for an empty candidate list or a null expression. Otherwise it prepends the
        /// receiver to the arguments and leaves activation and argument filtering to
        /// ActivateAndFilterByArguments.
        /// </summary>
        IElementCollection FilterExtensionMethods(IElementCollection methods, IExpression expression,
                                                 IExpressionCollection arguments, bool filterByArguments, bool resolveMethodGroup) {
            if (methods == null || methods.Count == 0 || expression == null)
                return null;
            IExpressionCollection extensionArguments = GetExtensionMethodArguments(expression, arguments);
            return ActivateAndFilterByArguments(methods, expression, extensionArguments, filterByArguments,
                resolveMethodGroup);
        }
        #endregion

        #region FindMethodDeclarationsInBaseTypes
        /// <summary>
        /// Searches base types depth-first for a method with the given name. Each direct base has
        /// its own members checked before the search recurses into that base's bases, and only then
        /// moves to the next sibling. The types table is a visited set shared by the whole
        /// recursion, so a type reachable through several paths is searched once. The caller must
        /// supply a non-null table.
        /// </summary>
        IElementCollection FindMethodDeclarationsInBaseTypes(Hashtable types, IExpression element, ITypeElement type, string name,
                                                            IExpressionCollection arguments, bool filterByArguments, bool canCheckInterfaces) {
            if (type == null || name == null)
                return null;
            ITypeElement[] baseTypes = ResolveBaseTypes(type);
            if (baseTypes == null)
                return null;
            for (int i = 0, length = baseTypes.Length; i < length; i++) {
                ITypeElement baseType = baseTypes[i];
                // When interfaces are excluded, an interface is skipped entirely, and its own
                // bases are not walked either.
                if (!canCheckInterfaces && (baseType is IInterfaceElement))
                    continue;
                if (types.ContainsKey(baseType))
                    continue;
                // The type is marked as visited before its members are searched, so a recursive
                // path that leads back to it stops at the ContainsKey check.
                types.Add(baseType, baseType);
                IElementCollection stubs = FindMembers(baseType, element, arguments, name, false);
                if (stubs != null && stubs.Count > 0) {
                    // Candidates are turned into declarations and then filtered by arguments. If
                    // the filter removes every candidate, the search still descends into this
                    // base's bases.
                    IElementCollection allDeclarations = GetMemberDeclarationsList(stubs);
                    IElementCollection methods = FilterMembers(element, allDeclarations, arguments, filterByArguments);
                    if (methods != null && methods.Count > 0) {
                        return methods;
                    }
                }
                IElementCollection found = FindMethodDeclarationsInBaseTypes(types, element, baseType, name, arguments, filterByArguments, canCheckInterfaces);
                if (found != null && found.Count > 0) {
                    return found;
                }
            }
            return null;
        }
        #endregion

        #region FindHtmlAttributeValueDeclaration
        /// <summary>
        /// Resolves an HTML attribute value to CSS style declarations, using the tag name of the
        /// attribute's parent element to scope the lookup. Class attributes are looked up by class
        /// name and id attributes by id. Any other attribute, or an attribute whose parent is not
        /// an HTML element, gives null.
        /// </summary>
        IElementCollection FindHtmlAttributeValueDeclaration(IHtmlAttribute attribute) {
            if (attribute == null)
                return null;
            IProjectElement project = GetProject(attribute);
            if (project == null)
                return null;
            IHtmlElement htmlElement = attribute.Parent as IHtmlElement;
            if (htmlElement == null)
                return null;
            if (LiteModelUtils.IsCssClassHtmlAttribute(attribute))
                return project.FindCssStylesByClassName(attribute.FirstFile, attribute.Value, htmlElement.Name);
            if (LiteModelUtils.IsIdHtmlAttribute(attribute))
                return project.FindCssStylesById(attribute.FirstFile, attribute.Value, htmlElement.Name);
            return null;
        }
        #endregion

        #region GetMemberDeclarationsList
        /// <summary>
        /// Merges declarations found through implicit variables with the input elements that have
        /// parameters. Other elements, such as ones without IWithParameters, are dropped unless
        /// implicit variables supply them.
        /// </summary>
        IElementCollection GetMemberDeclarationsList(IElementCollection elements) {
            IElementCollection allElements = new IElementCollection();
            Hashtable hash = new Hashtable();

            IElementCollection membersFromVariables = GetMembersFromImplicitVariables(elements);
            if (membersFromVariables != null) {
                // The same hash is passed to both AddRange calls, so both additions share its
                // state. Implicit-variable members are added first.
                AddRange(allElements, hash, membersFromVariables);
            }

            ElementTypeFilter filter = new ElementTypeFilter(typeof(IWithParameters));
            IElementCollection declarationsWithParams = filter.Apply(elements);
            AddRange(allElements, hash, declarationsWithParams);

            return allElements;
        }
        #endregion

        #region ResolveLambdaType
        /// <summary>
        /// A new inference object is created on every call. The inferred LambdaType is then
        /// resolved to a type element, and the inference result is used without a null check.
        /// </summary>
        IElement ResolveLambdaType(IAnonymousMethodExpression expression) {
            LambdaExpressionInference solver = new LambdaExpressionInference(this);
            LambdaInferenceResult inferenceResult = solver.Resolve(expression);
            return ResolveType(inferenceResult.LambdaType);
        }

        /// <summary>
        /// Returns the whole inference result for callers that need more than the resolved lambda
        /// type.
        /// </summary>
        LambdaInferenceResult ResolveLambdaExpression(IAnonymousMethodExpression expression) {
            LambdaExpressionInference solver = new LambdaExpressionInference(this);
            return solver.Resolve(expression);
        }
        #endregion

        #region ResolveArrayInitializer
        /// <summary>
        /// Folds the list into one dominant type. The first entry starts as the candidate. For each
        /// later entry, the candidate is kept when HasNarrowingConversion(dominant, curr) holds,
        /// and is replaced by curr when HasNarrowingConversion(curr, dominant) holds. If neither
        /// holds, the result is null. A null entry or an empty list also gives null.
        /// </summary>
        IElement GetDominantType(IElementCollection types) {
            if (types == null || types.Count == 0)
                return null;
            IElement dominant = null;
            foreach (IElement curr in types) {
                if (curr == null)
                    return null;
                if (dominant == null) {
                    dominant = curr;
                    continue;
                }
                if (TypeComparer.HasNarrowingConversion(this, dominant, curr)) {
                    continue;
                } else if (TypeComparer.HasNarrowingConversion(this, curr, dominant)) {
                    dominant = curr;
                } else {
                    return null;
                }
            }
            return dominant;
        }

        /// <summary>
        /// Finds the common element type of an initializer, recursing into nested initializers. The
        /// whole result is null as soon as any initializer is null, any initializer cannot be
        /// resolved, or any nested initializer has no dominant type.
        /// </summary>
        IElement GetArrayInitializerDominantType(IArrayInitializerExpression arrayInitializer) {
            if (arrayInitializer == null)
                return null;
            IExpressionCollection initializers = arrayInitializer.Initializers;
            if (initializers == null)
                return null;
            IElementCollection initializerTypes = new IElementCollection();
            IElementCollection arrayTypes = new IElementCollection();
            foreach (IExpression initializerExpression in initializers) {
                if (initializerExpression == null)
                    return null;
                IElement initializerType = ResolveExpression(initializerExpression);
                if (initializerType == null)
                    return null;
                initializerTypes.Add(initializerType);
                if (initializerExpression is IArrayInitializerExpression) {
                    IElement arrayInitializerType =
                        GetArrayInitializerDominantType((IArrayInitializerExpression)initializerExpression);
                    if (arrayInitializerType == null)
                        return null;
                    arrayTypes.Add(arrayInitializerType);
                }
            }
            // The nested element types are used only when every initializer is nested. For
            // {{1,2},{3}}, both entries are nested, so the result is the dominant type of their
            // element types rather than of the array types. For {1,{2}}, the counts are 2 and 1,
            // so the direct types are used. An empty initializer gives 0 == 0 and then null from
            // the empty list.
            return (initializers.Count == arrayTypes.Count)
                       ? GetDominantType(arrayTypes)
                       : GetDominantType(initializerTypes);
        }

        /// <summary>
        /// Computes the rank as 1 plus the smallest rank among the nested initializers. The rank is
        /// 1 when the initializer is null or empty, or when any entry is not itself an initializer.
        /// </summary>
        int GetArrayInitializerRank(IArrayInitializerExpression arrayInitializer) {
            if (arrayInitializer == null)
                return 1;
            IExpressionCollection initializers = arrayInitializer.Initializers;
            if (initializers == null || initializers.Count == 0)
                return 1;
            int min = 0;
            foreach (IExpression initializerExpression in initializers) {
                IArrayInitializerExpression subArrayInitializer =
                    initializerExpression as IArrayInitializerExpression;
                if (subArrayInitializer == null)
                    return 1;
                // A min of 0 marks "no child seen yet". This works because a child's rank is
                // always at least 1. For {{{1}},{2}}, the children have ranks 2 and 1, min is 1,
                // and the result is 2.
                min = (min == 0) ? GetArrayInitializerRank(subArrayInitializer) :
                                      Math.Min(min, GetArrayInitializerRank(subArrayInitializer));
            }
            return min + 1;
        }

        /// <summary>
        /// Builds an array type reference from the rank and the dominant element type. It returns
        /// null when the language does not support populating an array with initial values.
        /// </summary>
        IElement ResolveArrayInitializer(IArrayInitializerExpression arrayInitializer) {
            if (arrayInitializer == null)
                return null;
            if (!LanguageService.SupportsPopulatingAnArrayWithInitialValues(arrayInitializer))
                return null;
            int rank = GetArrayInitializerRank(arrayInitializer);
            IElement dominantType = GetArrayInitializerDominantType(arrayInitializer);
            // When no dominant type exists, the element type falls back to System.Object. This
            // covers an empty initializer and mixed types that have no narrowing relation.
            if (dominantType == null)
                dominantType = ResolveSystemObject(arrayInitializer);
            LiteTypeReferenceExpression type =
                LiteModelUtils.CreateTypeReferenceExpression(dominantType) as LiteTypeReferenceExpression;
            return new LiteArrayTypeReferenceExpression(type, (ushort)rank);
        }
        #endregion

        #region IsBooleanBinaryOperatorExpression
        /// <summary>
        /// Decides whether a binary operator produces a boolean. Shift and MinusMinus never do.
        /// ExclusiveOr does when either operand is boolean, since a boolean left side returns true
        /// and otherwise the right side's flag decides. Every other operator counts as boolean only
        /// when the expression is relational or logical. The two flags matter only for ExclusiveOr.
        /// </summary>
        bool IsBooleanBinaryOperatorExpression(IBinaryOperatorExpression expression,
                                              bool leftSideTypeIsBoolean, bool rightSideTypeIsBoolean) {
            if(expression.BinaryOperator == BinaryOperatorType.Shift)
                return false;
            if(expression.BinaryOperator == BinaryOperatorType.MinusMinus)
                return false;
            if(expression.BinaryOperator == BinaryOperatorType.ExclusiveOr) {
                if(!leftSideTypeIsBoolean)
                    return rightSideTypeIsBoolean;
                return true;
            }
            return (expression is IRelationalOperationExpression)
                || (expression is ILogicalOperationExpression);
        }
        #endregion

        #region IsPrimitiveExpression
        bool IsPrimitiveExpression(IExpression expr) {
            IPrimitiveExpression expression = expr as IPrimitiveExpression;
            return expression != null;
        }
        #endregion

        #region ResolvePrimitivesBinaryOperator
        /// <summary>
        /// Both operands must be IPrimitiveExpression, because the casts are unchecked. The caller
        /// tests this before calling. The checks run in a fixed order: boolean, then string when
        /// either value is a String (so "a" + 1 gives String), then Char, then integer promotion.
        /// </summary>
        IElement ResolvePrimitivesBinaryOperator(IBinaryOperatorExpression expression, IExpression left, IExpression right) {
            IPrimitiveExpression l = (IPrimitiveExpression)left;
            IPrimitiveExpression r = (IPrimitiveExpression)right;
            if (IsBooleanBinaryOperatorExpression(expression, l.PrimitiveType == PrimitiveType.Boolean, r.PrimitiveType == PrimitiveType.Boolean))
                return Resolve(expression, PrimitiveType.Boolean);

            if (l.Value is String || r.Value is String)
                return Resolve(expression, PrimitiveType.String);

            if (l.Value is Char || r.Value is Char)
                return Resolve(expression, PrimitiveType.Char);

            // Only integer pairs are promoted. For any other pair of literals, such as ones whose
            // primitive type is not an integer type, null is returned and the caller falls back to
            // the general operand-type path.
            if (PrimitiveTypeUtils.IsIntegerType(l.PrimitiveType) && PrimitiveTypeUtils.IsIntegerType(r.PrimitiveType)) {
                PrimitiveType type = PrimitiveType.Int;
                // Without a LanguageService, the promoted type stays Int instead of being asked
                // from the parser services.
                if (LanguageService != null)
                    type = ParserServices.GetBinaryOperatorType(expression, l.PrimitiveType, r.PrimitiveType);
                // A SmallInt result is reported as IntegerUnknown instead.
                if (type == PrimitiveType.SmallInt)
                    type = PrimitiveType.IntegerUnknown;
                return Resolve(expression, type);
            }
            return null;
        }
        #endregion

        #region ResolveBinaryOperatorExpression
        /// <summary>
        /// Returns true only for an IBaseVariable that has IsTypeDef set, and false for every other
        /// element, including null.
        /// </summary>
        bool IsTypeDefDeclaration(IElement declaration) {
            IBaseVariable variable = declaration as IBaseVariable;
            return variable != null && variable.IsTypeDef;
        }

        /// <summary>
        /// Resolves a binary expression's type in stages, and the first stage that produces a
        /// result wins. The stages are: a literal-only shortcut, operator resolution,
        /// null-coalescing on nullables, boolean operators, string concatenation, enums, and the
        /// two type-choosing helpers. If none applies, the left operand's type is returned, and
        /// that may be null.
        /// </summary>
        IElement ResolveBinaryOperatorExpression(IBinaryOperatorExpression expression) {
            if (expression == null)
                return null;

            IExpression left = expression.LeftSide;
            IExpression right = expression.RightSide;

            bool leftIsPrimitiveExpression = IsPrimitiveExpression(left);
            bool rightIsPrimitiveExpression = IsPrimitiveExpression(right);
            // The primitive shortcut runs only when both sides are literals. A null result from it
            // falls through to full resolution.
            if (leftIsPrimitiveExpression) {
                if (rightIsPrimitiveExpression) {
                    IElement primitiveElement = ResolvePrimitivesBinaryOperator(expression, left, right);
                    if (primitiveElement != null)
                        return primitiveElement;
                }
            }

            // The right side is resolved first because an attribute variable initializer takes the
            // type of its assigned value, so the left side is never resolved in that case.
            IElement rightType = ResolveExpression(right);
            if (expression is IAttributeVariableInitializer)
                return rightType;
            IElement leftType = ResolveExpression(left);
            OperatorResolver operatorResolver = new OperatorResolver(this);
            IElement resolvedOperatorType = operatorResolver.ResolveBinaryOperator(expression, leftType, rightType);
            if (resolvedOperatorType != null)
                return resolvedOperatorType;

            // Nullable types with other types, eg: object
            if (expression is INullCoalescingExpression) { // ??
                // For left ?? right with a nullable left, the result is the nullable's element
                // type when right converts to it. For example, int? ?? 0 gives int. The conversion
                // check uses the unresolved element type, while the value returned is the resolved
                // one.
                IElement leftNullableElementType = LiteModelUtils.GetNullableElementType(this, leftType);
                if (leftNullableElementType != null) {
                    IElement leftElementType = ResolveType(leftNullableElementType);
                    if (ArgumentsHelper.HasParamConversion(this, leftNullableElementType, rightType, right, TypeConversionMode.Binary))
                        return leftElementType;
                }
            }

            // Comparisons with boolType are by reference, so an operand counts as boolean only
            // when it resolved to this same element.
            ITypeElement boolType = Resolve(expression, PrimitiveType.Boolean) as ITypeElement;
            if (IsBooleanBinaryOperatorExpression(expression, leftType == boolType, rightType == boolType))
                return boolType;

            // Plus or Concat with at least one operand resolved to the System.String element gives
            // string, whatever the other operand is.
            if (expression.BinaryOperator == BinaryOperatorType.Plus || expression.BinaryOperator == BinaryOperatorType.Concat) {
                IElement stringType = ResolveSystemString(expression);
                if (leftType == stringType || rightType == stringType)
                    return stringType;
            }

            if ((leftType is IEnumerationElement) || (rightType is IEnumerationElement)) {
                // When either side is an enumeration, the result comes entirely from the enum
                // rules in TypeComparer, and the later fallbacks are not tried.
                return TypeComparer.ResolveBinaryOperatorWithEnumsType(this, expression.BinaryOperator, left, right);
            }

            IElement dominantType = ChooseAppropriateType(expression, leftType, rightType);
            if (dominantType != null)
                return dominantType;
            dominantType = ChooseAppropriateImplicitType(expression, leftType, rightType);
            if (dominantType != null)
                return dominantType;
            return leftType;
        }
        #endregion

        #region ResolveUnaryOperatorExpression
        /// <summary>
        /// Resolves the operand expression, turns that into its type, and then lets
        /// OperatorResolver pick the result. The expression argument is used without a null check.
        /// </summary>
        IElement ResolveUnaryOperatorExpression(IUnaryOperatorExpression expression)
        {
            IElement element = ResolveExpression(expression.Expression);

            IElement type = ResolveElementType(element);

            return ResolveUnaryOperatorExpression(expression, type);
        }
        
		/// <summary>
		/// This overload serves callers that already know the operand's type, so no operand
		/// resolution is repeated.
		/// </summary>
		IElement ResolveUnaryOperatorExpression(IUnaryOperatorExpression expression, IElement type)
        {
            OperatorResolver operatorResolver = new OperatorResolver(this);
            return operatorResolver.ResolveUnaryOperator(expression, type);
        }
        #endregion

        /// <summary>
        /// Changes the result only when the language does not support implicit pointers and the
        /// resolved type is System.String. A project with native compile options then gets a type
        /// reference built from STR_Char, and any other project gets one built from resolved with
        /// the flag set. In every other case resolved is returned unchanged.
        /// </summary>
        IElement ResolveLanguagePointerType(IExpression expression, IElement resolved) {
            IProjectElement project = GetProject(expression);
            if (!ParserServices.SupportsImplicitPointers(expression) && IsSystemString(resolved)) {
                if (project != null && project.HasNativeCompileOptions)
                    return LiteModelUtils.CreateTypeReferenceExpression(expression, STR_Char, true, false);
                return LiteModelUtils.CreateTypeReferenceExpression(resolved, true);
            } else {
                return resolved;
            }
        }
        /// <summary>
        /// Holds only for a local declaration marked both implicit and as the returned value. Null
        /// and non-local elements give false.
        /// </summary>
        bool IsImplicitVariable(IElement element) {
            if (element == null)
                return false;
            ILocalDeclaration variable = element as ILocalDeclaration;
            if (variable == null)
                return false;
            return variable.IsImplicit && variable.IsReturnedValue;
        }


        /// <summary>
        /// Requires both that the parser services allow the check for this target and that the
        /// target is virtual.
        /// </summary>
        bool CheckBaseMemberVirtualModifier(IMemberElement target) {
            bool canCheck = ParserServices.CheckBaseMemberVirtualModifier(target);
            return canCheck && target.IsVirtual;
        }

        /// <summary>
        /// Starts a resolve session, and nested calls are allowed. Only the call that moves the
        /// counter from 0 to 1 creates new caches and clears the memoized project and language
        /// flags, so inner sessions reuse the outer session's caches. For example, Begin, Begin,
        /// End leaves the counter at 1 with the caches still alive.
        /// </summary>
        public void BeginResolve() {
            lock (this) {
                _ResolveCounter++;
                if (_ResolveCounter == 1) {
                    _BaseTypesCache = new Hashtable();
                    _ImplicitElements = new Hashtable();
                    _NamedArgumentsCache = new Hashtable();
                    _LocalDeclarationCaches = new Hashtable();
                    _DeclarationsCache = new ResolverDeclarationsCache();
                    _ActiveProject = null;
                    _IsCaseSensitiveLanguage = null;
                    _IsInVisualBasic = null;
                    // The full-name cache is replaced under its own lock, the same one EndResolve
                    // holds when it releases that cache.
                    lock (_FullNameCacheLock)
                        _FullNameCache = new Hashtable();
                }
            }
        }

        /// <summary>
        /// Ends one level of a resolve session. Only when the counter reaches zero are the caches
        /// cleared and set to null. The counter is clamped to 0, so an extra EndResolve does not
        /// push it negative, and the null checks let that extra call run without failing.
        /// </summary>
        public void EndResolve() {
            lock (this) {
                _ResolveCounter--;
                if (_ResolveCounter <= 0) {
                    _ResolveCounter = 0;
                    _ActiveProject = null;
                    _IsCaseSensitiveLanguage = null;
                    _IsInVisualBasic = null;
                    // Each table is cleared before its field is set to null, so any other holder
                    // of the same table also sees it empty.
                    if(_BaseTypesCache != null)
                        _BaseTypesCache.Clear();
                    _BaseTypesCache = null;
                    if (_LocalDeclarationCaches != null)
                        _LocalDeclarationCaches.Clear();
                    _LocalDeclarationCaches = null;
                    if (_DeclarationsCache != null)
                        _DeclarationsCache.Clear();
                    _DeclarationsCache = null;
                    if (_ImplicitElements != null)
                        _ImplicitElements.Clear();
                    _ImplicitElements = null;
                    if(_NamedArgumentsCache != null)
                        _NamedArgumentsCache.Clear();
                    _NamedArgumentsCache = null;
                    lock (_FullNameCacheLock) {
                        if (_FullNameCache != null)
                            _FullNameCache.Clear();
                        _FullNameCache = null;
                    }
                }
            }
        }

        /// <summary>
        /// Looks up a type or namespace using the element's own signature part as the name.
        /// </summary>
        public IElement FindTypeOrNamespace(IElement element) {
            if (element == null)
                return null;
            return FindTypeOrNamespace(element, LiteModelUtils.GetSignaturePart(element));
        }

        /// <summary>
        /// Finds the type that encloses element. When IsAncestorForType reports the parent, the
        /// search moves up one more level from that parent.
        /// </summary>
        public ITypeElement FindParentType(IElement element) {
            if (element == null)
                return null;

            ITypeElement parent = GetParentTypeForElement(element);
            if (parent == null)
                return null;

            if (LiteModelUtils.IsAncestorForType(parent, element)) {
                return FindParentType(parent);
            }

            // For a parent that is neither a lite element nor an activated generic, a type found
            // by its full name is preferred. If that lookup fails, the parent itself is returned.
            if (!(parent is LiteElement) && !parent.IsActivatedGeneric) {
                ITypeElement typeFromReferences = FindElementByFullName(element, parent.FullName) as ITypeElement;
                if (typeFromReferences == null)
                    return parent;
                return typeFromReferences;
            }
            return parent;
        }

        public IFieldElement FindPrototype(IBaseVariable variable) {
            if (variable == null)
                return null;

            // Only the first prototype is used, cast with as, so a first entry that is not a field
            // gives null.
            IBaseVariable[] prototypes = FindPrototypes(variable);
            if (prototypes == null || prototypes.Length == 0)
                return null;
            return prototypes[0] as IFieldElement;
        }

        /// <summary>
        /// A qualified variable is looked up among the children of its qualifier's declaration by
        /// signature, and the matches are converted to an IFieldElement array. A variable with no
        /// qualifier must itself be a field. It is then searched for through the project's
        /// namespaces, and any non-field match becomes a null entry because of the as conversion.
        /// </summary>
        public IFieldElement[] FindPrototypes(IBaseVariable variable) {
            if (variable == null)
                return null;

            if (variable.NameQualifier != null) {
                IElement qualifierDecl = FindFirstDeclaration(variable.NameQualifier);
                if (qualifierDecl == null)
                    return null;

                string variableSignature = LiteModelUtils.GetSignaturePart(variable, true, false);
                IElementCollection declarations = LiteModelUtils.FindElements(qualifierDecl.Children, variableSignature);
                if (declarations == null || declarations.Count == 0)
                    return null;
                return (IFieldElement[])declarations.ToArray(typeof(IFieldElement));
            }
			IFieldElement field = variable as IFieldElement;
			if (field == null)
				return null;
            IMemberElement[] members = FindMemberPrototypesInProject(field);
            if (members != null)
                return Array.ConvertAll(members, input => input as IFieldElement);
            return null;
        }

        /// <summary>
        /// Getter and setter elements are returned as they are. Any other method needs a name
        /// qualifier that resolves to a property. The name "get" is compared case-sensitively and
        /// selects GetMethod, and any other name selects SetMethod.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public IElement FindAccessorPrototype(IMethodElement method) {
            if (method == null)
                return null;

            if (method.ElementType == LanguageElementType.PropertyGetter || method.ElementType == LanguageElementType.PropertySetter)
                return (IMethodPrototypeElement)method;

            if (method.NameQualifier == null)
                return null;

            IElement element = FindFirstDeclaration(method.NameQualifier);
            if (element == null || !(element is IPropertyElement))
                return null;

            IPropertyElement property = (IPropertyElement)element;
            if (String.Compare(method.Name, "get", false) == 0)
                return property.GetMethod;
            return property.SetMethod;
        }

        /// <summary>
        /// Chooses among all prototypes found for the method the one FindMostCompletePrototype
        /// ranks highest, or null when none exist.
        /// </summary>
        public IMethodPrototypeElement FindPrototype(IMethodElement method) {
            IMethodPrototypeElement[] prototypes = FindPrototypes(method);
            return FindMostCompletePrototype(prototypes);
        }

        /// <summary>
        /// Sorts the given array in place using the optional-parameter-count comparer and returns
        /// its last entry, which is the one ordered highest. Array.Sort is not stable, so the pick
        /// among equal entries is not fixed.
        /// </summary>
        private IMethodPrototypeElement FindMostCompletePrototype(IMethodPrototypeElement[] prototypes) {
            if (prototypes == null || prototypes.Length == 0)
                return null;
            int length = prototypes.Length;
            Array.Sort(prototypes, SourceTreeResolver.OptionalParametersCountComparer.Default);
            return prototypes[length - 1];
        }

        /// <summary>
        /// A null method gives an empty array, while a failed lookup gives null. Callers have to
        /// handle both.
        /// </summary>
        public IMethodPrototypeElement[] FindPrototypes(IMethodElement method) {
            if (method == null)
                return new IMethodPrototypeElement[0];

            if (method.NameQualifier != null) {
                IElement qualifierDecl = FindFirstDeclaration(method.NameQualifier);
                if (qualifierDecl == null)
                    return null;
                IElementCollection declarations = LiteModelUtils.FindElements(qualifierDecl.Children,
                                                                              LiteModelUtils.GetSignaturePart(method, true, false));
                if (declarations == null || declarations.Count == 0)
                    return null;

                // Only method prototypes among the signature matches are kept. Exactly one is then
                // picked by FindMatchingMember, and the one-element array holds whatever that pick
                // is after the as cast, which may be null.
                ElementTypeFilter filter = new ElementTypeFilter(LanguageElementType.MethodPrototype);
                declarations = filter.Apply(declarations);

                IMethodPrototypeElement prototypeclass = FindMatchingMember(declarations, method) as IMethodPrototypeElement;

                return new IMethodPrototypeElement[] { prototypeclass };
            }

            // A method declared directly in a type is its own prototype only if it is a prototype
            // element. Otherwise the result is null and no project search is made.
            if (method.Parent is ITypeElement) {
                return (method is IMethodPrototypeElement) ? new IMethodPrototypeElement[] { (IMethodPrototypeElement)method } : null;
            } else {
                IMemberElement[] members = FindMemberPrototypesInProject(method);
                if (members != null)
                    return Array.ConvertAll(members, input => input as IMethodPrototypeElement);
            }
            return null;
        }

        /// <summary>
        /// Finds the type produced by iterating over element. A type reference resolves its Source
        /// expression, and a null Source gives null. An array type gives its BaseType. Any other
        /// type tries the interface-based lookup first and the enumerator-based lookup second.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public IElement ResolveIterationElementType(IElement element) {
            if (element == null)
                return null;

            ITypeReferenceExpression arrayTypeRef = element as ITypeReferenceExpression;
            if (arrayTypeRef != null) {
                IExpression expr = arrayTypeRef.Source;
                if (expr == null)
                    return null;
                return ResolveExpression(expr);
            }

            IArrayTypeElement arrayType = element as IArrayTypeElement;
            if (arrayType != null)
                return arrayType.BaseType;

            ITypeElement type = element as ITypeElement;
            if (type == null)
                return null;
            IElement valueType = ResolveIterationElementTypeFromInterface(type);
            if (valueType != null)
                return valueType;
            return ResolveIterationElementTypeFromEnumerator(type);
        }

        /// <summary>
        /// Searches the current namespace, then the parent namespaces, then the default namespace.
        /// The first non-empty result is returned, or null if all three are empty.
        /// </summary>
        IMemberElement[] FindMemberPrototypesInProject(IMemberElement member) {

            IMemberElement[] declarations = FindPrototypesInCurrentNamespace(member);
            if (declarations != null && declarations.Length > 0)
                return declarations;
            declarations = FindPrototypesInParentNamespaces(member);
            if (declarations != null && declarations.Length > 0)
                return declarations;
            declarations = FindPrototypesInDefaultNamespace(member);
            if (declarations != null && declarations.Length > 0)
                return declarations;
            return null;
        }

        /// <summary>
        /// Finds the local declaration that matches the reference's signature. The reference counts
        /// as implicit only if that declaration is a variable declaration statement, is suitable
        /// for this reference, and is both implicit and the returned value.
        /// </summary>
        public bool IsImplicitVariableReference(IElement reference) {
            if (reference == null)
                return false;
            IElement prototype = FindLocalDeclaration(reference, LiteModelUtils.GetSignaturePart(reference));
            if (prototype == null)
                return false;
            if (!(prototype is IVariableDeclarationStatement))
                return false;
            IVariableDeclarationStatement prototypeVariable = (IVariableDeclarationStatement)prototype;
            if (!DeclarationTester.IsSuitableForLocalReference(prototypeVariable, reference))
                return false;
            return prototypeVariable.IsImplicit && prototypeVariable.IsReturnedValue;
        }

        public bool IsAttributeMemberAssignment(IExpression expression) {
            return IsAttributeAssignmentLeft(expression) || IsAttributeInitializerLeft(expression);
        }

        /// <summary>
        /// Keeps the elements whose parent method matches the method's snapshot declaration and
        /// that refer to implicit variables. Null entries are skipped. A null method returns the
        /// input unfiltered.
        /// </summary>
        public IElementCollection GetImplicitVariableReferences(IElementCollection elements, IMethodElement method) {
            if (elements == null)
                return IElementCollection.Empty;
            if (method == null)
                return elements;
            IElement declaration = LiteModelUtils.FindElementInSnapshotStructure(method);
            IElementCollection result = new IElementCollection();
            for (int i = 0, count = elements.Count; i < count; i++) {
                IElement element = elements[i];
                if (element != null && LiteModelUtils.DeclarationsMatch(this, element.ParentMethod, declaration) &&
                    IsImplicitVariableReference(element))
                    result.Add(element);
            }
            return result;
        }

        /// <summary>
        /// Complement of GetImplicitVariableReferences: keeps an element whose parent method does
        /// not match or that is not an implicit-variable reference. Null entries are dropped, and a
        /// null method returns the input unfiltered, just as the other method does.
        /// </summary>
        public IElementCollection GetNotImplicitVariableReferences(IElementCollection elements, IMethodElement method) {
            if (elements == null)
                return IElementCollection.Empty;
            if (method == null)
                return elements;
            IElement declaration = LiteModelUtils.FindElementInSnapshotStructure(method);
            IElementCollection result = new IElementCollection();
            for (int i = 0, count = elements.Count; i < count; i++) {
                IElement element = elements[i];
                if (element != null && (!LiteModelUtils.DeclarationsMatch(this, element.ParentMethod, declaration) ||
                    !IsImplicitVariableReference(element)))
                    result.Add(element);
            }
            return result;
        }

        /// <summary>
        /// Guards against re-entry. A request for the element already being resolved returns null,
        /// which stops a resolution that leads back to the same element. Only the innermost active
        /// element is compared. The finally block restores the previous value, so nested lookups of
        /// different elements unwind correctly even when one throws.
        /// </summary>
        public IElementCollection FindAllElementDeclarations(IElement element) {
            if (_ElementDeclaration == element)
                return null;
            IElement old = _ElementDeclaration;
            _ElementDeclaration = element;
            try {
                return FindElementDeclarations(element);
            } finally {
                _ElementDeclaration = old;
            }
        }

        /// <summary>
        /// Applies only when active is an explicit implementer. Otherwise the declarations come
        /// back unchanged.
        /// </summary>
        public IElementCollection FilterExplicitDeclarationsIfNeeded(IElementCollection declarations, IExpression active) {
            IMemberElement member;
            if (!LiteModelUtils.IsExplicitImplementer(active, out member))
                return declarations;
            // When the names differ, a clone of the member is reparented and renamed to active's
            // name, so matching compares against the name used at the call site. The original
            // member is left untouched. A clone that does not implement IElementModifier is used
            // without renaming.
            if (member.Name != active.Name) {
                IElement parent = member.Parent;
                member = member.Clone() as IMemberElement;
                IElementModifier modifier = member as IElementModifier;
                if (modifier != null) {
                    modifier.SetParent(parent);
                    modifier.SetName(active.Name);
                }
            }
            declarations = FindMatchingMembers(declarations, member, true);
            return declarations;
        }

        /// <summary>
        /// Uses the same re-entry guard as FindAllElementDeclarations, but returns only the first
        /// declaration found.
        /// </summary>
        public IElement FindFirstElementDeclaration(IElement element) {
            if (_ElementDeclaration == element)
                return null;
            IElement old = _ElementDeclaration;
            _ElementDeclaration = element;
            try {
                IElementCollection declarations = FindElementDeclarations(element);
                if (declarations == null || declarations.Count == 0)
                    return null;
                return declarations[0];
            } finally {
                _ElementDeclaration = old;
            }
        }

        /// <summary>
        /// Structs, enumerations and nullable type references can be created with no arguments even
        /// when no constructor is declared for them.
        /// </summary>
        bool CanUseContstructorWithoutArguments(IElement type) {
            if (type is IStructElement)
                return true;
            if (type is IEnumerationElement)
                return true;
            ITypeReferenceExpression typeReference = type as ITypeReferenceExpression;
            if (typeReference != null && typeReference.IsNullable)
                return true;
            return false;
        }
        /// <summary>
        /// Finds what an object creation calls. A delegate creation gives its delegate type as the
        /// single result. Any other creation resolves the created type and looks for matching
        /// constructors in it.
        /// </summary>
        IElementCollection FindElementDeclarations(IObjectCreationExpression objectCreate) {
            if (objectCreate == null)
                return null;

            IElementCollection result = new IElementCollection();
            if (LiteModelUtils.IsDelegateCreationExpression(this, objectCreate)) {
                IElement delegateType = LiteModelUtils.GetDelegateTypeFromCreationExpression(this, objectCreate);
                if (delegateType == null)
                    return null;
                return new IElementCollection() { delegateType };
            }

            ITypeReferenceExpression objectType = objectCreate.ObjectType;
            if (objectType == null)
                return null;

            IElement type = ResolveExpression(objectType);
            if (type == null)
                return null;

            IExpressionCollection arguments = objectCreate.Arguments;

            IElementCollection constructors = FindConstructorsInType(objectCreate, type, arguments);
            if (constructors != null && constructors.Count > 0)
                return constructors;

            // Default ctor call for Structs
            if (CanUseContstructorWithoutArguments(type)) {
                if (arguments == null || arguments.Count == 0) {
                    result.Add(type);
                    return result;
                }
            }
            return null;
        }
    }
}
