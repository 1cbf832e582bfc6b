using System;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser
{
    public partial class SourceTreeResolver : ISourceTreeResolver
    {
        #region FindDeclarationInContext
        /// <summary>
        /// Searches one context element for name and returns the result of the first search step
        /// that finds something, so later steps run only when earlier ones come up empty. Namespace
        /// contexts try a direct type-or-namespace child, then a full-name lookup, then module
        /// members, then namespace globals. Any other context is reduced to its type, which is
        /// searched for constructors, its own members, inherited members, System.Object members
        /// (interfaces only) and finally a MyForms property.
        /// </summary>
        private IElementCollection FindDeclarationsInContext(IElement context, IExpression expr, IExpressionCollection arguments, string name, bool filterByArguments, bool resolveMethodGroup)
        {
            IElementCollection decls = new IElementCollection();
            // A null context yields an empty collection rather than null, so the multi-context
            // overload can add the result without extra checks.
            if (context == null)
                return decls;
            // Some languages and languages constructs don't add children of a current scope at the real parsing time.
            CompleteElementIfNeeded(context);

            if (context is INamespaceElement)
            {
                INamespaceElement scope = (INamespaceElement)context;
                bool isCaseSensitive = IsLanguageCaseSensitive(expr);
                IElement decl = LiteModelUtils.FindTypeOrNamespace(scope, name, false, isCaseSensitive);
                // When no direct child matches, the name is joined to the namespace's full name
                // through GetFullName and looked up globally; the project of expr is passed only
                // when expr exists, otherwise the overload without a project is used.
                if (decl == null)
                {
                    if (expr != null)
                        decl = FindElementByFullName(context, GetFullName(context.FullName, name), IsLanguageCaseSensitive(expr), expr.Project);
                    else
                        decl = FindElementByFullName(context, GetFullName(context.FullName, name), IsLanguageCaseSensitive(expr));
                }

                // A single type or namespace match wins outright. It is completed and, if generic,
                // activated against the type arguments of expr before it is returned, so module
                // members and globals are never consulted in that case.
                if (decl != null)
                {
                    CompleteElementIfNeeded(decl);
                    decl = GenericElementActivator.ActivateGenericElementIfNeeded(this, decl, expr);
                    decls.Add(decl);
                    return decls;
                }

                // The visibility filter limits module members to those visible from expr's
                // location.
                IElementFilter filter = GetMemberVisibilityFilter(context, expr);
                IElementCollection elements = FindModuleMembers(context, name, isCaseSensitive, filter);
                // Only a null result falls through to namespace globals; a non-null empty
                // collection is returned as an empty result at this point.
                if (elements != null)
                {
                    decls.AddRange(elements);
                    return decls;
                }

                // decls is replaced by the globals lookup over the namespace's children, so the
                // return value can be null when that lookup returns null.
                decls = FindNamespaceGlobals(scope.Children, name);

                // The collection is converted through NodeList to a plain array so all found
                // elements can be completed in one call.
                if (decls != null)
                    CompleteElementsIfNeeded((IElement[])((NodeList)decls).ToArray(typeof(IElement)));

                return decls;
            }

            // Any member looked up on a dynamic context resolves to the shared DynamicTypeElement,
            // since nothing about it is known statically.
            if (context is IDynamicTypeElement)
            {
                decls.Add(DynamicTypeElement);
                return decls;
            }

            // A non-namespace context such as a variable, property or method is replaced by its
            // resolved type, and a type-reference element is then unwrapped to the type it names;
            // an unresolvable type gives an empty result.
            IElement contextType = ResolveElementType(context);
            if (contextType == null)
                return decls;
            contextType = ResolveTypeReferenceElementType(contextType);

            // A constructor reference returns the constructors of the context type. Arguments are
            // taken only when expr is a method reference; otherwise null parameters are passed to
            // FindConstructors.
            if (expr is IReferenceExpression && IsConstructorReference(expr, name))
            {
                IExpressionCollection parameters = null;
                IMethodReferenceExpression methodRef = expr as IMethodReferenceExpression;
                if (methodRef != null)
                    parameters = GetArguments(methodRef);
                return FindConstructors(contextType as ITypeElement, parameters);
            }

            // If we are looking at a scope level member (method, type, etc) we start looking from the current type.
            IElementCollection members = FindMembersInTheCurrentType(contextType, expr, arguments, name, filterByArguments, resolveMethodGroup);
            // Members declared in the type itself are checked before the hierarchy, so a local
            // member hides an inherited one with the same name because the inherited search is
            // never reached.
            if (members != null && members.Count > 0)
            {
                return members;
            }

            // Find members within hierarchy.
            IElementCollection inheritedMembers = FindMembersInHierarchy(contextType, expr, arguments, name, filterByArguments, resolveMethodGroup);
            if (inheritedMembers != null && inheritedMembers.Count > 0)
            {
                return inheritedMembers;
            }

            // Interfaces have no System.Object in their own hierarchy, so members such as ToString
            // are searched in System.Object explicitly, and the result becomes decls.
            if (contextType is IInterfaceElement)
            {
                ITypeElement systemObject = ResolveSystemObject(expr);
                decls = FindMembersInTheCurrentType(systemObject, expr, arguments, name, filterByArguments, resolveMethodGroup);
                if (decls != null && decls.Count > 0)
                {
                    return decls;
                }
            }

            // Try to find MyForms.
            if (decls == null || decls.Count == 0)
            {
                // The MyForms resolver gets the context type and the name as a last attempt before
                // an empty result is returned.
                decls = MyFormsResolver.ResolveMyFormsProperty(this, contextType, name);
                if (decls != null && decls.Count > 0)
                {
                    return decls;
                }
            }

            // Whatever remains, possibly an empty collection, is completed before it is returned,
            // matching the namespace branch.
            if (decls != null)
                CompleteElementsIfNeeded((IElement[])((NodeList)decls).ToArray(typeof(IElement)));

            return decls;
        }
        /// <summary>
        /// Convenience overload that turns on both argument filtering and method group resolution.
        /// </summary>
        private IElementCollection FindDeclarationsInContext(IElementCollection contexts, IExpression expr, IExpressionCollection arguments, string name)
        {
            return FindDeclarationsInContext(contexts, expr, arguments, name, true, true);
        }

        /// <summary>
        /// Runs the single-context search for every context in order and joins all results. Unlike
        /// the single-context search it does not stop at the first context that finds something, so
        /// several contexts can each add matches. An empty name or a null or empty context list
        /// gives an empty collection.
        /// </summary>
        private IElementCollection FindDeclarationsInContext(IElementCollection contexts, IExpression expr, IExpressionCollection arguments, string name, bool filterByArguments, bool resolveMethodGroup)
        {
            IElementCollection results = new IElementCollection();
            if (name == string.Empty || contexts == null || contexts.Count == 0)
                return results;

            // Find members from hierarchy (in depth-first order).
            for (int i = 0; i < contexts.Count; ++i)
            {
                IElementCollection elements = FindDeclarationsInContext(contexts[i], expr, arguments, name, filterByArguments, resolveMethodGroup);
                if (elements != null)
                    results.AddRange(elements);
            }

            return results;
        }
        #endregion
        /// <summary>
        /// Maps an array type reference expression, for example one written as int[], to the
        /// System.Array element so members such as Length can be found. Any other expression, and a
        /// type reference that is not an array, returns null.
        /// </summary>
        private IElement ResolveSystemArrayType(IExpression expression)
        {
            if (!(expression is ITypeReferenceExpression))
                return null;

            // Array<Type> structures.
            ITypeReferenceExpression typeExpression = (ITypeReferenceExpression)expression;
            if (typeExpression.IsArrayType == false)
                return null;

            return ResolveSystemArray(typeExpression);
        }

        /// <summary>
        /// True for a type reference whose TypeReferenceType is neither None nor Array, for example
        /// a pointer type; elements that are not type references give false.
        /// </summary>
        private bool IsComplexPointer(IElement element)
        {
            // System.Type* array;
            if (element == null || !(element is ITypeReferenceExpression))
                return false;
            ITypeReferenceExpression typeExpr = (ITypeReferenceExpression)element;
            return typeExpr.TypeReferenceType != TypeReferenceType.None && typeExpr.TypeReferenceType != TypeReferenceType.Array;
        }
        /// <summary>
        /// True only for a type reference whose TypeReferenceType is Array, so pointer and plain
        /// references give false.
        /// </summary>
        private bool IsArray(IElement element)
        {
            // System.Type[] array;
            if (element == null || !(element is ITypeReferenceExpression))
                return false;
            ITypeReferenceExpression typeExpr = (ITypeReferenceExpression)element;
            return typeExpr.TypeReferenceType == TypeReferenceType.Array;
        }
        /// <summary>
        /// Reads the nullable flag of a type reference; any other element gives false.
        /// </summary>
        private bool IsNullable(IElement element)
        {
            // Nullable<int> array;
            if (element == null || !(element is ITypeReferenceExpression))
                return false;
            ITypeReferenceExpression typeExpr = (ITypeReferenceExpression)element;
            return typeExpr.IsNullable;
        }

        #region FindDeclarationForQualifiedExpression
        /// <summary>
        /// A null source gives null, which makes the qualified lookup return its empty result.
        /// </summary>
        private IElement ResolveSource(IExpression source)
        {
            // Resolve full source (before '.').
            if (source == null)
                return null;
            return ResolveExpression(source);
        }

        /// <summary>
        /// Resolves an expression qualified by an alias. For a global alias the expression's
        /// signature is looked up as a full name. For an extern alias each assembly reference of
        /// the alias is searched: the first non-namespace match is returned at once, and namespace
        /// matches are merged. Null means the alias could not be used at all, so the caller can go
        /// on with normal resolution.
        /// </summary>
        private IElementCollection FindExpressionDeclarationInAlias(IQualifiedAliasExpression alias, IExpression expression)
        {
            if (alias == null || expression == null)
                return null;
            IElement element = null;
            IElementCollection elements = null;
            // The signature part of the expression serves as the full name in every lookup below.
            string signature = LiteModelUtils.GetSignaturePart(expression);
            if (alias.IsGlobal)
            {
                element = FindElementByFullName(expression, signature);
                if (element == null)
                    return null;
                element = GenericElementActivator.ActivateGenericElementIfNeeded(this, element, expression);
                elements = new IElementCollection();
                elements.Add(element);
                return elements;
            }
            // Only extern alias declarations are handled; any other kind of alias yields null
            // here.
            ExternAliasDeclaration aliasDecl = FindAlias(expression, alias.Name) as ExternAliasDeclaration;
            if (aliasDecl == null)
                return null;
            IElementCollection refs = aliasDecl.References;
            if (refs == null || refs.Count == 0)
                return null;

            // Namespaces with the same name from several assemblies under one alias are gathered
            // into a single alias namespace. It is returned even when no assembly matched, so an
            // extern alias with references never gives null past this point.
            LiteAliasNamespaceElement aliasNamespace = new LiteAliasNamespaceElement(alias.Name);
            foreach (IElement reference in refs)
            {
                AssemblyReference assemblyRef = reference as AssemblyReference;
                if (assemblyRef != null)
                {
                    bool isCaseSensitive = IsLanguageCaseSensitive(expression);
                    element = assemblyRef.FindElementByFullName(signature, true, isCaseSensitive);
                    if (element != null)
                    {
                        element = GenericElementActivator.ActivateGenericElementIfNeeded(this, element, expression);
                        if (element is INamespaceElement)
                            aliasNamespace.AddNamespace((INamespaceElement)element);
                        else
                        {
                            elements = new IElementCollection();
                            elements.Add(element);
                            return elements;
                        }
                    }
                }
            }

            elements = new IElementCollection();
            elements.Add((IElement)aliasNamespace);
            return elements;
        }

        /// <summary>
        /// True only when the element sits in an ASP source file, its parent method is named
        /// "fictivemethod" ignoring case, and that method's first range equals the file's first
        /// range.
        /// </summary>
        private bool InAspFictiveMethod(IElement element)
        {
            if (element == null)
                return false;
            SourceFile sourceFile = element.FirstFile as SourceFile;
            if (sourceFile == null || sourceFile.IsAspFile == false)
                return false;
            IMethodElement method = element.ParentMethod;
            if (method == null || string.Compare(method.Name, "fictivemethod", true) != 0)
                return false;
            return method.FirstRange == sourceFile.FirstRange;
        }

        /// <summary>
        /// Resolves the member part of a qualified expression through its resolved source and
        /// reports that source through sourceType. Expressions without a source part (not
        /// IWithSource) leave the try block untouched and return an empty collection after the
        /// state is restored.
        /// </summary>
        private IElementCollection FindQualifiedExpressionDeclaration(IExpression expression, IExpressionCollection arguments, out IElement sourceType, bool filterByArguments, bool resolveMethodGroup)
        {
            IElementCollection results = new IElementCollection();
            sourceType = null;
            if (expression == null)
                return results;
            // The lock serializes changes to the shared project and language fields. Because a
            // Monitor lock can be taken again by the same thread, nested lookups also swap and
            // restore these fields, and each caller gets its own values back when the finally
            // runs.
            lock (this)
            {
                WeakReference parentWeakProject = _ActiveProject;
                bool? cacheCaseSensitive = _IsCaseSensitiveLanguage;
                bool? cacheIsInVisualBasic = _IsInVisualBasic;
                IProjectElement project = expression.Project;
                // The active project is replaced only when the expression has a project; otherwise
                // the previous one stays in effect during the lookup.
                if (project != null)
                    _ActiveProject = new WeakReference(project);
                _IsCaseSensitiveLanguage = ParserServices.IsCaseSensitiveLanguage(expression);
                _IsInVisualBasic = ParserServices.IsInVisualBasic(expression);
                try
                {
                    if (expression is IWithSource)
                    {
                        IExpression source = ((IWithSource)expression).Source;
                        // An expression with a null source is resolved as an unqualified name.
                        if (source == null)
                            return FindDeclaration(expression, arguments, filterByArguments, resolveMethodGroup);
                        // A this-qualified reference inside the ASP method checked by
                        // InAspFictiveMethod is also resolved as unqualified.
                        if (source is IThisReferenceExpression && InAspFictiveMethod(expression))
                            return FindDeclaration(expression, arguments, filterByArguments, resolveMethodGroup);
                        IQualifiedAliasExpression alias = source as IQualifiedAliasExpression;
                        // An alias result is used only when it is non-empty; a null result (global
                        // miss, non-extern alias, no references) lets resolution continue with the
                        // alias as an ordinary source.
                        if (alias != null)
                        {
                            IElementCollection aliasElements = FindExpressionDeclarationInAlias(alias, expression);
                            if (aliasElements != null && aliasElements.Count > 0)
                                return aliasElements;
                        }
                        // For references that carry a name qualifier, that qualifier is used as
                        // the source instead of the original source expression.
                        IReferenceExpression exprAsRef = expression as IReferenceExpression;
                        if (exprAsRef != null && (exprAsRef.NameQualifier != null))
                            source = exprAsRef.NameQualifier;

                        IReferenceExpression refSource = source as IReferenceExpression;
                        // A global-qualified source makes the whole signature a full-name lookup,
                        // returning either an empty collection or the single element found.
                        if (SourceModelUtils.IsGlobalReferenceExpression(refSource))
                        {
                            string signature = LiteModelUtils.GetSignaturePart(expression);
                            IElement declaration = FindElementByFullName(expression, signature);
                            IElementCollection refElements = new IElementCollection();
                            if (declaration == null)
                                return refElements;
                            refElements.Add(declaration);
                            return refElements;
                        }

                        // When IsMulOperator is set, the signature is resolved through
                        // FindDeclarations with argument filtering turned off instead of through a
                        // source.
                        if (exprAsRef != null && exprAsRef.IsMulOperator)
                        {
                            string signature = LiteModelUtils.GetSignaturePart(expression);
                            return FindDeclarations(expression, expression, arguments, false, signature, resolveMethodGroup);
                        }
                        // An unresolvable source gives an empty result and leaves sourceType null.
                        IElement sourceElement = ResolveSource(source);
                        if (sourceElement == null)
                            return results;

                        // sourceType records the resolved source even if no member is found in it
                        // later.
                        sourceType = sourceElement;

                        IElement complex = null;
                        // For a pointer-like source the context becomes the resolved element type,
                        // for example the base type behind a multi-level pointer, rather than the
                        // pointer itself.
                        if (IsComplexPointer(sourceElement))
                        {
                            ITypeReferenceExpression typeExpr = ((ITypeReferenceExpression)sourceElement).GetElementType();
                            if (typeExpr != null)
                                complex = ResolveType(typeExpr);
                        }

                        // Without a pointer context the search context is chosen as follows: an
                        // array type element gives System.Array; a source that is an array type
                        // reference gives System.Array; an expression that is itself an array type
                        // reference returns System.Array at once as the answer; otherwise the
                        // source element itself is the context.
                        if (complex == null)
                        {
                            if (sourceElement is IArrayTypeElement)
                            {
                                IElement element = ResolveSystemArray(expression);
                                if (element != null)
                                    results.Add(element);
                            }
                            else
                            {
                                IElement element = ResolveSystemArrayType(sourceElement as IExpression);
                                if (element != null)
                                    results.Add(element);
                                else
                                {
                                    if (sourceElement != null)
                                    {
                                        // Here System.Array is the final result, not a context, so
                                        // the member search below is skipped.
                                        element = ResolveSystemArrayType(expression);
                                        if (element != null)
                                        {
                                            results.Add(element);
                                            return results;
                                        }
                                        else
                                            results.Add(sourceElement);
                                    }
                                }
                            }
                        }
                        else
                            results.Add(complex);

                        // C#: string*** baseString -> it must be resolved.
                        // ptr.array->shif.ArrayShiftIndex
                        if (results.Count == 0)
                            return results;

                        // Only the simple member name after the dot is searched for inside each
                        // context.
                        string simpleName = GetSimpleName(expression);
                        IElementCollection contextElements = FindDeclarationsInContext(results, expression, arguments, simpleName, filterByArguments, resolveMethodGroup);
                        if (contextElements != null && contextElements.Count > 0)
                            return contextElements;

                        // As a fallback, namespace contexts are searched by joining their full
                        // name with the simple name.
                        contextElements = FindDeclarationsInContextByFullName(results, expression, simpleName);
                        if (contextElements != null && contextElements.Count > 0)
                            return contextElements;

                        // The full-name search never returns null, so for a late-bound reference
                        // System.Object can be added to the empty collection, making the reference
                        // resolve to object instead of nothing.
                        if (LiteModelUtils.IsLateBindingReference(this, expression))
                            contextElements.Add(ResolveSystemObject(expression));

                        return contextElements;
                    }
                }
                finally
                {
                    // Restoring all three fields here also covers the early returns and any
                    // exception in the try block.
                    _ActiveProject = parentWeakProject;
                    _IsCaseSensitiveLanguage = cacheCaseSensitive;
                    _IsInVisualBasic = cacheIsInVisualBasic;
                }
                return results;
            }
        }
        /// <summary>
        /// Only contexts that are namespaces contribute; each adds the element found under its full
        /// name joined with name, if any.
        /// </summary>
        private IElementCollection FindDeclarationsInContextByFullName(IElementCollection contexts, IElement expression, string name)
        {
            IElementCollection results = new IElementCollection();
            if (expression == null || string.IsNullOrEmpty(name) || contexts == null || contexts.Count == 0)
                return results;
            foreach (IElement context in contexts)
            {
                INamespaceElement scope = context as INamespaceElement;
                if (scope != null)
                {
                    IElement element = FindElementByFullName(expression, GetFullName(scope.FullName, name));
                    if (element != null)
                        results.Add(element);
                }
            }
            return results;
        }
        /// <summary>
        /// Overload for callers that do not need the resolved source type.
        /// </summary>
        private IElementCollection FindDeclarationForQualifiedExpression(IExpression expression, IExpressionCollection arguments, bool filterByArguments, bool resolveMethodGroup)
        {
            IElement contextType;
            return FindDeclarationForQualifiedExpression(expression, arguments, out contextType, filterByArguments, resolveMethodGroup);
        }
        /// <summary>
        /// Overload that always filters by arguments.
        /// </summary>
        private IElementCollection FindDeclarationForQualifiedExpression(IExpression expression, IExpressionCollection arguments, out IElement sourceType, bool resolveMethodGroup)
        {
            return FindDeclarationForQualifiedExpression(expression, arguments, out sourceType, true, resolveMethodGroup);
        }
        /// <summary>
        /// Tries the qualified lookup first, then falls back in order to: the full signature as a
        /// type or namespace, a Basic event name, and a Basic underscore field backed by an
        /// auto-implemented property. Each fallback runs only while results is still empty.
        /// </summary>
        private IElementCollection FindDeclarationForQualifiedExpression(IExpression expression, IExpressionCollection arguments, out IElement sourceType, bool filterByArguments, bool resolveMethodGroup)
        {
            IElementCollection results = FindQualifiedExpressionDeclaration(expression, arguments, out sourceType, filterByArguments, resolveMethodGroup);
            if (results != null && results.Count > 0)
                return results;
            results = new IElementCollection();
            // The full-signature lookup runs only for references that
            // QualifiedExpressionHelper.HasCleanReferences accepts.
            if ((expression is IReferenceExpression) && QualifiedExpressionHelper.HasCleanReferences(expression))
            {
                IReferenceExpression reference = (IReferenceExpression)expression;
                // It's a reference to a type or a namespace.
                string signature = reference.FullSignature;
                IElement element = FindElementByFullName(expression, signature);
                // The match is kept only if it is a type or namespace, so a member that happens to
                // share the full name is ignored.
                if (element != null && ElementFilters.IsTypeOrNamespace(element))
                    results.Add(element);
            }
            // The event name comes from LanguageService, and the result is accepted only when
            // exactly one declaration is found and it is an event.
            if (results.Count == 0 && LanguageService.IsBasicEventExpression(expression))
            {
                IElementCollection elements = FindDeclarations(expression, expression, arguments, LanguageService.GetBasicEventName(expression));
                if (elements != null && elements.Count == 1 && elements[0] is IEventElement)
                    results.AddRange(elements);
            }
            // The leading underscore is removed before the lookup, so "_Name" searches for "Name";
            // only a single match that is an auto-implemented property is accepted.
            if (results.Count == 0 && IsBasicFieldReferenceExpression(expression))
            {
                // We have a field reference (_foo) in a language which has autoimplemented properties.
                IElementCollection elements = FindDeclarations(expression, expression, arguments, expression.Name.Substring(1));
                // If a property (Foo) instead of a field (which means real underscore could have been used) is found, we resolve the reference.
                if (elements != null && elements.Count == 1)
                {
                    IPropertyElement propertyElement = elements[0] as IPropertyElement;
                    if (propertyElement != null && propertyElement.IsAutoImplemented)
                        results.AddRange(elements);
                }
            }
            return results;
        }

        /// <summary>
        /// True only for an expression in Visual Basic whose non-empty name starts with an
        /// underscore.
        /// </summary>
        private bool IsBasicFieldReferenceExpression(IExpression expression)
        {
            if (expression == null)
                return false;
            if (!IsInVisualBasic(expression))
                return false;
            if (string.IsNullOrEmpty(expression.Name))
                return false;
            return expression.Name.StartsWith("_");
        }
        #endregion

        #region FindIndexerInHierarchy
        /// <summary>
        /// Looks for an indexer in the type itself, then in its hierarchy, then through the
        /// enumerable fallback, returning the first one found. A null type or null arguments give
        /// null, while an empty argument collection is still searched.
        /// </summary>
        private IElement FindIndexer(IElement start, ITypeElement type, IExpressionCollection arguments)
        {
            if (type == null || arguments == null)
                return null;

            IElement declaration = FindIndexerInCurrentType(start, type, arguments);
            if (declaration != null)
                return declaration;

            declaration = FindIndexerInHierarchy(type, arguments);
            if (declaration != null)
                return declaration;

            if (TryToResolveEnumerableIndexer(start, type, arguments, out declaration))
                return declaration;

            return null;
        }
        #endregion
        /// <summary>
        /// Returns the first member whose resolved type is the same element instance as type
        /// (reference comparison), or null. members must not be null because its count is read
        /// unconditionally.
        /// </summary>
        private IElement FindMemberByReturnType(IElementCollection members, IElement type)
        {
            if (type == null)
                return null;
            int count = members.Count;
            for (int i = 0; i < count; ++i)
            {
                IElement resultType = ResolveElementTypeInternal(members[i]);
                if (resultType == type)
                    return members[i];
            }
            return null;
        }

        /// <summary>
        /// Maps the file to the project's disk file, then reads that file's cached lite elements
        /// from the project's source model cache. Any missing link (no project, no disk file, no
        /// cache, no file entry) gives null.
        /// </summary>
        private IEnumerable<IElement> GetFileRootLiteElements(ISourceFile file)
        {
            if (file == null)
                return null;
            IProjectElement project = file.Project;
            if (project == null)
                return null;
            file = project.FindDiskFile(file);
            if (file == null)
                return null;

            ProjectSourceModelCache cache = project.SourceModel as ProjectSourceModelCache;
            if (cache == null || cache.FileTables == null)
                return null;
            FileReferencesCache fileCache = cache.FileTables[file] as FileReferencesCache;
            if (fileCache == null)
                return null;
            return fileCache.LiteElements;
        }
        /// <summary>
        /// Unlike the root element lookup, a file without a project is still searched through its
        /// own children; with a project only the cached lite elements of its disk file are used.
        /// </summary>
        private IMemberElement[] FindPrototypesInFile(ISourceFile file, IMemberElement member)
        {
            if (file == null || member == null)
                return null;

            IProjectElement project = file.Project;
            if (project == null)
                return FindPrototypes(file.Children, member);

            file = project.FindDiskFile(file);
            if (file == null)
                return null;
            ProjectSourceModelCache cache = project.SourceModel as ProjectSourceModelCache;
            if (cache == null || cache.FileTables == null)
                return null;

            FileReferencesCache fileCache = cache.FileTables[file] as FileReferencesCache;
            if (fileCache == null)
                return null;
            return FindPrototypes(fileCache.LiteElements, member);
        }
        /// <summary>
        /// Extern namespace members are collected before root members, which sets the order of the
        /// resulting prototypes.
        /// </summary>
        private void CollectPrototypeMembers(IElementCollection members, IElementCollection children, string signature)
        {
            CollectPrototypeMembersFromExterns(members, children, signature);
            CollectRootPrototypeMembers(members, children, signature);
        }
        /// <summary>
        /// Only children of type ExternNamespace are used, and within each of them the direct
        /// children are matched against the signature.
        /// </summary>
        private void CollectPrototypeMembersFromExterns(IElementCollection members, IElementCollection children, string signature)
        {
            ElementFilterBase filter = new ElementTypeFilter(LanguageElementType.ExternNamespace);
            IElementCollection namespaces = filter.Apply(children);
            if (namespaces == null)
                return;
            int count = namespaces.Count;
            for (int i = 0; i < count; ++i)
            {
                IElement element = namespaces[i];
                IElementCollection decls = LiteModelUtils.FindElements(element.Children, signature);
                if (decls != null && decls.Count > 0)
                    members.AddRange(decls);
            }
        }
        private void CollectRootPrototypeMembers(IElementCollection members, IElementCollection children, string signature)
        {
            IElementCollection decls = LiteModelUtils.FindElements(children, signature);
            if (decls != null && decls.Count > 0)
                members.AddRange(decls);
        }

        /// <summary>
        /// Collects candidates with the member's signature, keeps only method definitions and
        /// extern members, and then narrows them with FindMatchingMembers. Null is returned when
        /// there are no children, no candidates or no match.
        /// </summary>
        private IMemberElement[] FindPrototypes(IElementCollection children, IMemberElement member)
        {
            if (children == null || children.Count == 0 || member == null)
                return null;

            string signature = LiteModelUtils.GetSignaturePart(member);
            IElementCollection members = new IElementCollection();
            CollectPrototypeMembers(members, children, signature);
            if (members.Count == 0)
                return null;

            // Elements of type MethodDef always pass; any other element passes only if it is an
            // extern member.
            Predicate<IElement> predicate = delegate(IElement element)
            {
                bool isDefinition = element.ElementType == LanguageElementType.MethodDef;
                return isDefinition ? true : ElementFilters.IsExternMember(element);
            };

            PredicateElementFilter filter = new PredicateElementFilter(predicate);
            members = filter.Apply(members);
            IElementCollection matchingMembers = FindMatchingMembers(members, member);
            if (matchingMembers == null)
                return null;
            return (IMemberElement[])(matchingMembers.ToArray(typeof(IMemberElement)));
        }
        /// <summary>
        /// Searches only the immediate parent namespace of the member.
        /// </summary>
        private IMemberElement[] FindPrototypesInCurrentNamespace(IMemberElement member)
        {
            if (member == null)
                return null;
            INamespaceElement currentNamespace = GetParentNamespace(member);
            if (currentNamespace == null)
                return null;
            return FindPrototypes(currentNamespace.Children, member);
        }
        /// <summary>
        /// Walks outward from the member's namespace through each enclosing namespace and returns
        /// the matches of the first namespace that has any.
        /// </summary>
        private IMemberElement[] FindPrototypesInParentNamespaces(IMemberElement member)
        {
            if (member == null)
                return null;
            for (INamespaceElement currentNamespace = GetParentNamespace(member); currentNamespace != null; currentNamespace = GetParentNamespace(currentNamespace))
            {
                IMemberElement[] members = FindPrototypes(currentNamespace.Children, member);
                if (members != null && members.Length > 0)
                    return members;
            }
            return null;
        }

        /// <summary>
        /// Without a project only the member's first file is searched. With a project, the disk
        /// files that FilterDiskFiles returns for the member's name are each searched, and all
        /// results are joined, so an empty array rather than null comes back when nothing matches.
        /// </summary>
        private IMemberElement[] FindPrototypesInDefaultNamespace(IMemberElement member)
        {
            if (member == null)
                return null;
            IProjectElement project = GetProject(member);
            if (project == null)
                return FindPrototypesInFile(member.FirstFile, member);
            IElementCollection elements = new IElementCollection();
            FilteredSourceFile[] diskFiles = project.FilterDiskFiles(member.Name);
            if (diskFiles != null && diskFiles.Length > 0)
            {
                foreach (FilteredSourceFile diskFile in diskFiles)
                {
                    ISourceFile file = diskFile.File;
                    IMemberElement[] members = FindPrototypesInFile(file, member);
                    if (members != null && members.Length > 0)
                        elements.AddRange(members);
                }
            }
            return (IMemberElement[])elements.ToArray(typeof(IMemberElement));
        }

        #region ResolveElementTypeInternal
        /// <summary>
        /// Only a lite member whose language declaration is a const, volatile or const-volatile
        /// declaration gets changed. It is cloned, the matching flag is set on the clone, and the
        /// clone is given the original's parent, so the resolved element itself is left unchanged.
        /// For every other pairing the element is returned as is.
        /// </summary>
        private IElement AddFlagsIfNeeded(IElement liteElement, IElement languageElement)
        {
            LiteMemberElement liteMember = liteElement as LiteMemberElement;
            Member languageMember = languageElement as Member;
            if (liteMember == null || languageMember == null)
                return liteElement;
            LanguageElementType languageElementType = languageMember.ElementType;
            if (languageElementType != LanguageElementType.ConstVolatileDecl &&
                languageElementType != LanguageElementType.ConstDecl &&
                languageElementType != LanguageElementType.VolatileDecl)
                return liteElement;
            LiteMemberElement newElement = liteMember.Clone() as LiteMemberElement;
            if (newElement == null)
                return liteElement;
            switch (languageElementType)
            {
                case LanguageElementType.ConstDecl:
                    newElement.IsConst = true;
                    break;
                case LanguageElementType.VolatileDecl:
                    newElement.IsVolatile = true;
                    break;
                case LanguageElementType.ConstVolatileDecl:
                    newElement.IsConstVolatile = true;
                    break;
            }
            IElement parent = liteElement.Parent;
            if (parent != null)
                newElement.SetParent(parent);
            return newElement;
        }

        /// <summary>
        /// Finds the type of a declaration by trying, in order: an enum member's parent, a type
        /// reference that has an element type, a generic type reference, any other type reference,
        /// the Basic untyped property rule, the simple type name, implicit inference, the Option
        /// Strict rule and finally typedef resolution. Every resolved result goes through
        /// AddFlagsIfNeeded.
        /// </summary>
        private IElement ResolveElementTypeDeclaration(IElement element)
        {
            if (element == null)
                return null;
            // An enum member's type is the enum that contains it.
            if (element is IEnumElement)
                return element.Parent;

            ITypeReferenceExpression typeReference = LiteModelUtils.GetElementType(element);
            // Type references with an element type, such as arrays or pointers, are returned
            // unresolved so callers keep that structure.
            if (typeReference != null && typeReference.HasElementType)
                return typeReference;

            IElement result = null;
            if (typeReference != null && typeReference.IsGeneric)
            {
                result = ResolveExpression(typeReference);
                result = AddFlagsIfNeeded(result, element);
                return result;
            }

            IElement scopeElement = element;                                        // Declarations resolved as primitive types are the same as languageElement (so it can't be used as a scope).
            // When a type reference exists, the scope for resolving the simple type name moves to
            // the reference's resolve point.
            if (typeReference != null)
                scopeElement = GetResolvePoint(typeReference);
            if (typeReference != null)
                result = ResolveExpression(typeReference);
            if (result != null)
            {
                result = AddFlagsIfNeeded(result, element);
                return result;
            }
            // An untyped property in Visual Basic is treated as System.Object.
            if (typeReference == null && element is IPropertyElement && IsInVisualBasic(element))
                return ResolveCoreType(element, "System.Object");
            // The simple type name taken from the declaration is resolved within the chosen scope
            // element.
            string typeName = LiteModelUtils.GetSimpleElementTypeName(element);
            result = ResolveType(scopeElement, typeName);
            if (result != null)
            {
                result = AddFlagsIfNeeded(result, element);
                return result;
            }
            // Inference covers foreach variables, initialized locals or constants, lambda
            // parameters and query identifiers.
            result = ResolveImplicitElementType(element);
            if (result != null)
            {
                result = AddFlagsIfNeeded(result, element);
                return result;
            }
            // With Option Strict off, an untyped variable or parameter is treated as
            // System.Object.
            if (SourceModelUtils.IsStrictOptionOff(element) && typeReference == null)
            {
                if (element is IBaseVariable || element is IParameterElement)
                    return ResolveSystemObject(element);
            }
            // As the last step the type reference, which may be null here, goes through typedef
            // resolution.
            result = ResolveTypeDefType(typeReference);
            result = AddFlagsIfNeeded(result, element);
            return result;
        }

        /// <summary>
        /// Infers the type of an implicitly typed element and caches the answer in
        /// _ImplicitElements under the resolver's lock. A null inference is cached as well, so a
        /// failed element is not inferred again, and nothing is cached when the table does not
        /// exist.
        /// </summary>
        private IElement ResolveImplicitElementType(IElement element)
        {
            lock (this)
            {
                if (element == null)
                    return null;

                if (_ImplicitElements != null && _ImplicitElements.ContainsKey(element))
                    return _ImplicitElements[element] as IElement;

                IElement implicitElement = ResolveImplicitVariableType(element);
                if (implicitElement == null)
                    implicitElement = ResolveImplicitLambdaParameterType(element);
                if (implicitElement == null)
                    implicitElement = ResolveQueryIdent(element);

                if (_ImplicitElements != null)
                    _ImplicitElements.Add(element, implicitElement);

                return implicitElement;
            }
        }

        /// <summary>
        /// For a foreach variable the iteration source is resolved; a dynamic source gives the
        /// dynamic type, otherwise the element type of the iterated collection.
        /// </summary>
        private IElement ResolveImplicitVariableTypeInsideForEach(IVariableDeclarationStatement local)
        {
            if (local == null)
                return null;

            if (local.HasIterationExpression == false)
                return null;

            IExpression iterationSource = local.IterationExpression;
            if (iterationSource == null)
                return null;
            //An array type
            //A type that implements System.Collections.IEnumerable or System.Collections.Generic.IEnumerable
            //A type T where T implements the IEnumerable or IEnumerable<T> interface
            IElement type = ResolveExpression(iterationSource);
            if (type == null)
                return null;
            if (type is IDynamicTypeElement)
                return DynamicTypeElement;
            return ResolveIterationElementType(type);
        }

        /// <summary>
        /// Compares the full name, ignoring case, with the generic IList, ICollection and
        /// IEnumerable names, where the backtick suffix gives the number of type parameters.
        /// </summary>
        private bool IsArrayInterface(ITypeElement type)
        {
            if (type == null)
                return false;
            string fullTypeName = type.FullName;
            /*
                System.Collections.Generic.IList<T>
                System.Collections.Generic.ICollection<T>
                System.Collections.Generic.IEnumerable<T>
             */
            return (string.Compare(fullTypeName, "system.collections.generic.IList`1", true) == 0 ||
                string.Compare(fullTypeName, "system.collections.generic.ICollection`1", true) == 0 ||
                string.Compare(fullTypeName, "system.collections.generic.IEnumerable`1", true) == 0);
        }

        /// <summary>
        /// Starts the interface walk with a fresh visited set.
        /// </summary>
        private IElement ResolveIterationElementTypeFromInterface(ITypeElement type)
        {
            Hashtable typesHash = new Hashtable();
            return ResolveIterationElementTypeFromInterface(typesHash, type);
        }

        /// <summary>
        /// Depth-first walk over base types that returns the first element type found through a
        /// generic collection interface. The visited set stops repeated and cyclic walks. A generic
        /// collection interface is answered before it is marked visited.
        /// </summary>
        private IElement ResolveIterationElementTypeFromInterface(Hashtable typesHash, ITypeElement type)
        {
            if (type == null)
                return null;
            if (typesHash.ContainsKey(type))
                return null;
            if (IsArrayInterface(type))
                return ResolveIterationElementTypeFromArrayInterface(type);
            typesHash.Add(type, type);
            ITypeElement[] baseTypes = ResolveBaseTypes(type);
            if (baseTypes == null)
                return null;
            int count = baseTypes.Length;
            for (int i = 0; i < count; ++i)
            {
                ITypeElement baseType = baseTypes[i];
                IElement result = ResolveIterationElementTypeFromInterface(typesHash, baseType);
                if (result != null)
                    return result;
            }
            return null;
        }

        /// <summary>
        /// Uses the activated type of the first type parameter, so a generic IEnumerable of string
        /// yields string.
        /// </summary>
        private IElement ResolveIterationElementTypeFromArrayInterface(ITypeElement type)
        {
            if (type == null)
                return null;
            ITypeParameterCollection typeParameters = type.TypeParameters;
            if (typeParameters == null || typeParameters.Count == 0)
                return null;
            ITypeParameter typeParameter = typeParameters[0];
            ITypeReferenceExpression activatedType = typeParameter.ActivatedType;
            return ResolveType(activatedType);
        }

        /// <summary>
        /// Follows the enumerator pattern: the type's public parameterless GetEnumerator, the type
        /// that method returns, and the type of that type's Current property. Any missing step
        /// gives null.
        /// </summary>
        private IElement ResolveIterationElementTypeFromEnumerator(ITypeElement type)
        {
            if (type == null)
                return null;
            IMethodElement getEnumeratorMethod = type.FindMember("GetEnumerator", ElementFilters.PublicParameterLessMethod, true) as IMethodElement;
            if (getEnumeratorMethod == null)
                return null;
            ITypeElement enumeratorType = ResolveElementType(getEnumeratorMethod) as ITypeElement;
            if (enumeratorType == null)
                return null;
            IPropertyElement currentProperty = enumeratorType.FindMember("Current", ElementFilters.Property, true) as IPropertyElement;
            if (currentProperty == null)
                return null;
            return ResolveElementType(currentProperty);
        }

        /// <summary>
        /// Tries the foreach rule first, then the initializer of a local or constant. With Option
        /// Infer off the initialized element becomes System.Object, a null literal initializer also
        /// gives System.Object, and any other initializer gives its resolved expression type.
        /// </summary>
        private IElement ResolveImplicitVariableType(IElement element)
        {
            if (element == null)
                return null;
            IVariableDeclarationStatement local = element as IVariableDeclarationStatement;
            if (local != null)
            {
                IElement result = ResolveImplicitVariableTypeInsideForEach(local);
                if (result != null)
                    return result;
            }

            IExpression initExpression = null;
            if (local == null)
            {
                IConstElement constDecl = element as IConstElement;
                if (constDecl != null)
                    initExpression = constDecl.Expression;
            }
            else
            {
                initExpression = local.Expression;
            }
            if (initExpression != null)
            {
                if (SourceModelUtils.IsInferOptionOff(element))
                {
                    return ResolveType(element, "System.Object");
                }
                PrimitiveExpression primitiveInitExpr = initExpression as PrimitiveExpression;
                if (primitiveInitExpr != null && primitiveInitExpr.IsNullLiteral && primitiveInitExpr.PrimitiveType == PrimitiveType.Null)
                    return ResolveType(primitiveInitExpr, "System.Object");
                return ResolveExpression(initExpression);
            }
            return null;
        }

        /// <summary>
        /// Only an implicitly typed lambda parameter without an explicit Type whose parent is an
        /// anonymous method is inferred. Its type is looked up by parameter name in the lambda
        /// inference result, and null is returned when any step is missing.
        /// </summary>
        private IElement ResolveImplicitLambdaParameterType(IElement element)
        {
            if (element == null)
                return null;
            ILambdaImplicitlyTypedParam lambdaParameter = element as ILambdaImplicitlyTypedParam;
            if (lambdaParameter == null)
                return null;
            IAnonymousMethodExpression lambda = lambdaParameter.Parent as IAnonymousMethodExpression;
            if (lambda == null)
                return null;
            if (lambdaParameter.Type != null)
                return null;
            LambdaInferenceResult result = ResolveLambdaExpression(lambda);
            if (result == null)
                return null;
            Hashtable lambdaParameters = result.LambdaParameters;
            if (lambdaParameters == null)
                return null;
            ITypeReferenceExpression typeReference = lambdaParameters[lambdaParameter.Name] as ITypeReferenceExpression;
            return ResolveType(typeReference);
        }

        /// <summary>
        /// Handles identifiers whose parent is an in, into or join-into query clause by resolving
        /// the element found for them in the query translation.
        /// </summary>
        private IElement ResolveQueryIdent(IElement element)
        {
            if (element == null)
                return null;
            IElement parent = element.Parent;
            if (parent == null)
                return null;
            if (!(parent is IInExpression) && !(parent is IIntoExpression) && !(parent is IJoinIntoExpression))
                return null;
            IElement expression = FindElementInQueryTranslation(element);
            if (expression == null)
                return null;
            return ResolveType(expression);
        }

        /// <summary>
        /// Expressions are resolved as expressions and other elements through their element type;
        /// null gives null.
        /// </summary>
        private IElement ResolveType(IElement element)
        {
            if (element == null)
                return null;
            IExpression expression = element as IExpression;
            if (expression != null)
                return ResolveExpression(expression);
            return ResolveElementType(element);
        }
        #endregion
    }
}
