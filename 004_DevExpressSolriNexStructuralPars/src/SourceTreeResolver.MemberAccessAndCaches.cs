/*
 * Resolves the type or declaration behind several kinds of expressions: method calls, leading-dot
 * member access in With blocks and object initializers, queries, await, XML literals and nullable
 * type references. General resolution goes through ResolveExpression, which uses an
 * IResolvingCache keyed by the expression or, for metadata type references, by full signature, and
 * dispatches uncached work through the expression's own Resolve(this). Before resolving,
 * ResolveExpression and ResolveMethodGroup store a null placeholder for the key and overwrite it
 * in a finally block. A re-entrant request for the same expression therefore returns null instead
 * of recursing, and a resolution that throws leaves null cached. Nested caches keep declarations
 * per enclosing scope and locals per name, and static helpers build names and test visibility and
 * lookup order.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.IO;
using System.Text;
using DevExpress.SolriNex.Common;
using System.Xml;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser
{
    public partial class SourceTreeResolver : ISourceTreeResolver
    {
        /// <summary>
        /// Handles C#'s __refvalue(typedReference, Type) form: it needs exactly two arguments, the
        /// first must resolve to something and the second must be a type reference, and the result
        /// is that type; anything else gives null.
        /// </summary>
        private IElement ResolveRefvalueExpression(IMethodCallExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            IExpressionCollection arguments = expression.Arguments;
            if (arguments == null || arguments.Count != 2)
            {
                return null;
            }

            IExpression messageExpression = arguments[0];
            IExpression elementExpression = arguments[1];
            if (messageExpression == null || elementExpression == null)
            {
                return null;
            }

            IElement messageElement = ResolveExpression(messageExpression);
            if (messageElement == null)
            {
                return null;
            }

            if (!(elementExpression is ITypeReferenceExpression))
            {
                return null;
            }

            return ResolveExpression(elementExpression);
        }

        /// <summary>
        /// Finds a method call's result type. When the callee is a named reference, the first
        /// declaration found is checked for indexed properties, Visual Basic indexers on a member's
        /// type, and dynamic or late-bound object types. Otherwise the callee expression itself is
        /// resolved and checked for an indexer or a delegate. Remaining cases fall to method or
        /// delegate overload search, then extension methods, then type casts and the __makeref,
        /// __reftype and __refvalue forms. The answer is the chosen target's element type, or null
        /// when nothing matched.
        /// </summary>
        public IElement Resolve(IMethodCallExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            IExpression source = expression.Source;
            if (source == null)
            {
                return null;
            }

            IElement sourceElement = null;

            IExpressionCollection args = expression.Arguments;
            IElementCollection methodInvocationTargets = null;

            // The out parameter fills sourceElement here; it later decides whether extension
            // methods are searched.
            if (source is IMethodReferenceExpression || source is IElementReferenceExpression)
            {
                methodInvocationTargets = FindDeclarationForExpression(source, out sourceElement);
                if (methodInvocationTargets != null && methodInvocationTargets.Count > 0)
                {
                    IElement result = methodInvocationTargets[0];

                    // Implicit variables skip these shortcuts and go through the overload search
                    // below.
                    if (result != null && !IsImplicitVariable(result))
                    {
                        IPropertyElement prop = result as IPropertyElement;
                        // An indexed property call such as P(1) has the property's type, not a
                        // method's return type.
                        if (prop != null && prop.IsIndexed)
                        {
                            return ResolveElementType(prop);
                        }

                        IElement type = ResolveElementType(result);
                        // Visual Basic indexes with parentheses, so x(0) on a member whose type
                        // has an indexer takes the indexer's element type.
                        if (IsInVisualBasic(expression) && IsMemberWithIndexerType(expression, result, args))
                        {
                            IElement indexerDecl = FindIndexerDeclaration(expression, type, args);
                            if (indexerDecl != null)
                            {
                                return ResolveElementType(indexerDecl);
                            }
                        }

                        if (type is IDynamicTypeElement)
                        {
                            return type;
                        }
                        // A late-bound call on an Object-typed reference stays Object, since no
                        // member declaration can be chosen.
                        if (type == ResolveSystemObject(expression) && LiteModelUtils.IsLateBindingReference(this, source))
                        {
                            return type;
                        }
                    }
                }
            }
            else
            {
                // The callee is an arbitrary expression, for example the result of another call,
                // so its type is used to look for an indexer or a delegate.
                sourceElement = ResolveExpression(source);
                if (sourceElement == null)
                {
                    return null;
                }

                IElement indexerDecl = FindIndexerDeclaration(expression, sourceElement, args);
                if (indexerDecl != null)
                {
                    return ResolveElementType(indexerDecl);
                }
                else if (sourceElement is IDelegateElement)
                {
                    // Invoking a delegate-typed value yields the type named by the delegate's
                    // Type.
                    IElement delegateType = ResolveType(((IDelegateElement) sourceElement).Type);
                    if (delegateType != null)
                    {
                        return delegateType;
                    }
                }
            }

            IElement methodInvocationTarget = null;
            // The candidates found above are passed in so overload selection can start from them.
            methodInvocationTargets = FindMethodOrDelegateDeclarations(expression, methodInvocationTargets, args);
            if (methodInvocationTargets == null || methodInvocationTargets.Count == 0)
            {
                // Extension methods are tried only when the callee resolved or the code is Visual
                // Basic; the source is cast with as, so it is null for callees that are not method
                // references.
                if (sourceElement != null || IsInVisualBasic(expression))
                {
                    methodInvocationTargets = FindExtensionMethodDeclarations((source as IMethodReferenceExpression), expression.Arguments, true, false);
                }
            }

            if (methodInvocationTargets != null && methodInvocationTargets.Count > 0)
            {
                methodInvocationTarget = methodInvocationTargets[0];
            }

            // A delegate target goes through ResolveElementTypeInternal instead of
            // ResolveElementType.
            if (methodInvocationTarget is IDelegateElement)
            {
                return ResolveElementTypeInternal(methodInvocationTarget);
            }

            // With no declaration, the call may be a cast written in call syntax or one of the C#
            // __makeref, __reftype and __refvalue keywords.
            if (methodInvocationTarget == null)
            {
                IElement result = ResolveMethodCallTypeCast(expression);
                if (result != null)
                {
                    return result;
                }

                if (SourceModelUtils.IsMakerefExpression(expression))
                {
                    return ResolveMakerefExpression(expression);
                }

                if (SourceModelUtils.IsReftypeExpression(expression))
                {
                    return ResolveReftypeExpression(expression);
                }

                if (SourceModelUtils.IsRefvalueExpression(expression))
                {
                    return ResolveRefvalueExpression(expression);
                }
            }

            // A null target still reaches this point when none of the special forms matched.
            return ResolveElementType(methodInvocationTarget);
        }

        /// <summary>
        /// An IsNot expression always has Boolean type, whatever its operands.
        /// </summary>
        public IElement Resolve(IIsNotExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            return Resolve(expression, PrimitiveType.Boolean);
        }

        /// <summary>
        /// Marks where the upward search for an object initializer stops: statements, variables,
        /// anonymous methods and members.
        /// </summary>
        private static bool IsCodeBlockElement(IElement element)
        {
            if (element == null)
            {
                return false;
            }

            return element is IStatement
                || element is IBaseVariable
                || element is IAnonymousMethodExpression
                || element is IMemberElement;
        }

        /// <summary>
        /// Walks up the parent chain and returns the nearest object initializer, or null if a
        /// code-block element comes first; an expression inside a lambda within an initializer
        /// therefore gets null.
        /// </summary>
        private static IObjectInitializerExpression GetParentObjectInitializerExpression(IExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            IElement element = expression;
            IElement parent = element.Parent;

            while (parent != null)
            {
                if (IsCodeBlockElement(parent))
                {
                    return null;
                }

                if (parent is IObjectInitializerExpression)
                {
                    return (IObjectInitializerExpression) parent;
                }

                element = parent;
                parent = element.Parent;
            }

            return null;
        }

        /// <summary>
        /// A leading-dot member access gets its qualifier from context. Inside an object
        /// initializer it is the created object's type, so New C With {.X = 1} gives C. Otherwise
        /// it is the expression of the nearest With statement.
        /// </summary>
        public IElement Resolve(IMemberAccessExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            IObjectInitializerExpression objectInitializerExpression = GetParentObjectInitializerExpression(expression);
            if (objectInitializerExpression != null)
            {
                IObjectCreationExpression objectCreationExpression = objectInitializerExpression.Parent as IObjectCreationExpression;
                // Only an initializer whose direct parent is an object creation with a type
                // supplies that type; other initializers fall through to the With lookup.
                if (objectCreationExpression != null && objectCreationExpression.ObjectType != null)
                {
                    ITypeReferenceExpression typeRef = objectCreationExpression.ObjectType;
                    return ResolveExpression(typeRef);
                }
            }

            IElement element = expression.ParentWith;
            if (element == null)
            {
                return null;
            }

            // A ParentWith that is not a With statement gives null.
            if (!(element is IWithStatement))
            {
                return null;
            }

            IWithStatement withStmt = (IWithStatement)element;
            IExpression withExpr = withStmt.Expression;
            if (withExpr == null)
            {
                return null;
            }

            // Avoid circularity
            if (((IElement)expression).IsParentedBy((IElement) withExpr))
            {
                // When the member access sits inside the With statement's own expression,
                // resolving that expression would need itself, so the next enclosing With is used;
                // if there is none the result is null.
                withStmt = ((IElement) withStmt).GetParent(LanguageElementType.WithStatement) as IWithStatement;
            }

            if (withStmt == null)
            {
                return null;
            }

            withExpr = withStmt.Expression;
            if (withExpr == null)
            {
                return null;
            }

            return ResolveExpression(withExpr);
        }

        /// <summary>
        /// Queries are resolved through their translated form; a missing translation, or one that
        /// is itself a query expression, gives null.
        /// </summary>
        public IElement Resolve(IQueryExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            IExpression translation = expression.Translation;

            if (translation == null)
            {
                return null;
            }

            if (translation is IQueryExpressionBase)
            {
                return null;
            }

            return ResolveExpression(translation);
        }

        public IElement Resolve(IMemberInitializerExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            // The first declaration matching the initialized member decides the type; no
            // declaration gives null.
            IElementCollection col = FindDeclarationForExpression(expression);
            if (col == null || col.Count == 0)
            {
                return null;
            }

            IElement element = col[0];

            return ResolveElementType(element);
        }

        public IElement Resolve(IXmlNode expression)
        {
            if (expression == null)
            {
                return null;
            }

            // A single XML literal node always has type XElement.
            return ResolveSystemXElement(expression);
        }

        public IElement Resolve(IXmlExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            IElementCollection children = expression.Children;
            if (children != null && children.Count > 0)
            {
                // A literal whose first child is a processing instruction, such as an <?xml ...?>
                // declaration, is an XDocument; any other literal is an XElement.
                XmlProcessingInstruction instruction = children[0] as XmlProcessingInstruction;
                if (instruction != null)
                {
                    return ResolveSystemXDocument(expression);
                }
            }

            return ResolveSystemXElement(expression);
        }

        public IElement Resolve(IXmlElementReferenceExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            // Element-axis access such as x.<item> yields IEnumerable of XElement.
            return ResolveSystemIEnumerableOfXElement(expression);
        }

        public IElement Resolve(IXmlAttributeReferenceExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            // Attribute-axis access such as x.@name yields String.
            return ResolveSystemString(expression);
        }

        public IElement Resolve(IGetXmlNamespaceOperator expression)
        {
            if (expression == null)
            {
                return null;
            }

            // GetXmlNamespace(...) yields XNamespace.
            return ResolveXNamespace(expression);
        }

        /// <summary>
        /// Metadata type references are keyed by their full signature, so all expressions naming
        /// the same assembly type share one entry; other expressions are keyed by the expression
        /// together with the resolveMethodGroup flag.
        /// </summary>
        private bool ContainsResolvedElement(IResolvingCache cache, IExpression expression, bool resolveMethodGroup, ExpressionCacheInfo metaDataInfo)
        {
            if (cache == null || expression == null)
            {
                return false;
            }
            if (metaDataInfo != null)
            {
                return cache.ContainsMetaDataElement(metaDataInfo.FullSignature);
            }
            else
            {
                return cache.ContainsResolvedElement(expression, resolveMethodGroup);
            }
        }

        private IElement GetResolvedElement(IResolvingCache cache, IExpression expression, bool resolveMethodGroup, ExpressionCacheInfo metaDataInfo)
        {
            if (cache == null || expression == null)
            {
                return null;
            }
            if (metaDataInfo != null)
            {
                // Cached metadata generics hold the generic template (see AddResolvedElement), so
                // the template is activated against this expression's type arguments on every
                // read.
                IElement result = cache.GetMetaDataElement(metaDataInfo.FullSignature);
                if (metaDataInfo.TypeRef.IsGeneric)
                    result = GenericElementActivator.ActivateGenericElementIfNeeded(this, result, expression);
                return result;
            }
            else
            {
                return cache.GetResolvedElement(expression, resolveMethodGroup);
            }
        }

        /// <summary>
        /// Stores result under the key that GetResolvedElement reads. For generic metadata
        /// references the generic template replaces the activated type, so one entry serves every
        /// instantiation.
        /// </summary>
        private void AddResolvedElement(IResolvingCache cache, IExpression expression, bool resolveMethodGroup, ExpressionCacheInfo metaDataInfo, IElement result)
        {
            if (cache == null || expression == null)
            {
                return;
            }
            if (metaDataInfo != null)
            {
                if (metaDataInfo.TypeRef.IsGeneric)
                {
                    IGenericElement genericResult = result as IGenericElement;
                    if (genericResult != null && genericResult.GenericTemplate != null)
                    {
                        result = genericResult.GenericTemplate;
                    }
                }
                // If reference is not generic, but its outer classes are, we need to update the signature
                else if (LiteModelUtils.HasGenericOuterClasses(metaDataInfo.TypeRef) && 
                        !LiteModelUtils.SignatureContainsTypeArguments(metaDataInfo.FullSignature))
                {
                    // Rewriting FullSignature changes metaDataInfo itself, so the later call in
                    // ResolveExpression's finally block also writes under the rewritten key.
                    metaDataInfo.FullSignature = metaDataInfo.AssemblyName + LiteModelUtils.GetSignatureWithTypeArguments(metaDataInfo.TypeRef);
                }

                cache.AddMetaDataElement(metaDataInfo.FullSignature, result);
            }
            else
            {
                cache.AddResolvedElement(expression, result, resolveMethodGroup);
            }
        }

        /// <summary>
        /// Element references that are not generic or array type references go to the overload that
        /// honours resolveMethodGroup; every other expression dispatches through its own
        /// Resolve(this).
        /// </summary>
        private IElement ResolveExpressionWithoutCache(IExpression expression, bool resolveMethodGroup)
        {
            if (expression == null)
            {
                return null;
            }
            if (expression is IElementReferenceExpression &&
                expression.ElementType != LanguageElementType.GenericTypeReference &&
                expression.ElementType != LanguageElementType.ArrayTypeReference)
            {
                return Resolve((IElementReferenceExpression)expression, resolveMethodGroup);
            }
            return expression.Resolve(this);
        }

        public IElement ResolveExpression(IExpression expression)
        {
            // Method groups are resolved by default.
            return ResolveExpression(expression, true);
        }

        public IElement ResolveExpression(IExpression expression, bool resolveMethodGroup)
        {
            if (expression == null)
            {
                return null;
            }

            DevExpress.SolriNex.Common.IProfilingTask profilingTask = null;
            // The name and text are built only when resolve profiling is on, which keeps the usual
            // path cheap.
            if(ParserServices.ProfilingService.NeedProfileResolving)
            {
                string name = expression.Name;
                string text = expression.ToString();
                profilingTask = ParserServices.ProfilingService.StartTask("Resolving: " + name + " " + text);
            }
            try
            {
                IResolvingCache cache = GetResolvingCache();
                // Expressions implementing IHasResolvePoint are never cached, and nothing is
                // cached when no cache exists.
                if (cache == null || expression is IHasResolvePoint)
                {
                    return ResolveExpressionWithoutCache(expression, resolveMethodGroup);
                }

                ExpressionCacheInfo metaDataInfo = ExpressionCacheInfo.GetMetaDataTypeRef(expression);
                // A cached null counts as present, so a failed or in-progress resolution is not
                // retried.
                if (ContainsResolvedElement(cache, expression, resolveMethodGroup, metaDataInfo))
                {
                    return GetResolvedElement(cache, expression, resolveMethodGroup, metaDataInfo);
                }

                IElement result = null;
                try
                {
                    // The null placeholder goes in first: if resolving this expression leads back
                    // to it, the nested call finds the entry and returns null instead of recursing
                    // without end.
                    AddResolvedElement(cache, expression, resolveMethodGroup, metaDataInfo, result);
                    result = ResolveExpressionWithoutCache(expression, resolveMethodGroup);
                }
                finally
                {
                    // This runs even on an exception and replaces the placeholder with the result,
                    // which stays null if resolution threw.
                    AddResolvedElement(cache, expression, resolveMethodGroup, metaDataInfo, result);
                }
                return result;
            }
            finally
            {
                if (profilingTask != null) 
                    ParserServices.ProfilingService.EndTask(profilingTask); 
            }
        }

        /// <summary>
        /// Builds a method group only when every declaration found for the referenced name is a
        /// method. A single non-method, such as a field with the same name, makes the filtered
        /// count differ and gives null.
        /// </summary>
        private IElement ResolveMethodGroupCore(IExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            IExpression methodName = LiteModelUtils.GetMethodGroupReference(expression);
            if (methodName == null)
            {
                return null;
            }

            IElementCollection baseElements = FindDeclarationForExpression(methodName, false);
            if (baseElements == null || baseElements.Count == 0)
            {
                return null;
            }

            IElementCollection res = ElementFilters.Method.Apply(baseElements);

            if (res == null || res.Count == 0 || res.Count != baseElements.Count)
            {
                return null;
            }

            LiteMethodGroupElement methodGroupElement = new LiteMethodGroupElement();
            methodGroupElement.AddElements(res);
            return methodGroupElement;
        }

        /// <summary>
        /// Uses the same protocol as ResolveExpression, with a separate method-group store and a
        /// null placeholder that guards against re-entry.
        /// </summary>
        public IElement ResolveMethodGroup(IExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            IResolvingCache cache = GetResolvingCache();
            if (cache == null)
            {
                return ResolveMethodGroupCore(expression);
            }

            if (cache.ContainsResolvedMethodGroup(expression))
            {
                return cache.GetResolvedMethodGroup(expression);
            }

            IElement result = null;
            cache.AddResolvedMethodGroup(expression, result);
            try
            {
                result = ResolveMethodGroupCore(expression);
            }
            finally
            {
                cache.AddResolvedMethodGroup(expression, result);
            }

            return result;
        }

        /// <summary>
        /// Builds Nullable&lt;T&gt; from a nullable type reference, with its base type as the
        /// single argument, so int? becomes Nullable&lt;int&gt;; non-nullable references give null.
        /// </summary>
        public IElement ResolveNullable(ITypeReferenceExpression typeRef)
        {
            if (typeRef == null || !typeRef.IsNullable)
            {
                return null;
            }

            ITypeElement nullable = ResolveSystemNullable(typeRef);
            if (nullable == null)
            {
                return null;
            }

            ITypeReferenceExpressionCollectionImpl typeArguments = new ITypeReferenceExpressionCollectionImpl();
            typeArguments.Add(typeRef.BaseType);

            return GenericElementActivator.ActivateGenericElementIfNeeded(nullable, typeArguments);
        }

        /// <summary>
        /// Collects every project symbol whose key ends with typeName. This is a plain
        /// case-sensitive suffix test, so "List" also matches a key ending in "ArrayList". A
        /// missing project, model, symbol table or name gives null; no match gives an empty list.
        /// </summary>
        public List<ITypeElement> FindTypesByPartialName(ProjectElement project, string typeName)
        {
            if (project == null || project.SourceModel == null || String.IsNullOrEmpty(typeName))
            {
                return null;
            }
            List<ITypeElement> result = new List<ITypeElement>();
            ProjectSourceModelCache model = project.SourceModel;
            if (model.ProjectSymbols == null)
            {
                return null;
            }
            IDictionaryEnumerator enumerator = model.ProjectSymbols.GetEnumerator();
            while (enumerator.MoveNext())
            {
                string key = enumerator.Key as string;
                ITypeElement type = enumerator.Value as ITypeElement;
                if (type != null && key.EndsWith(typeName))
                {
                    result.Add(type);
                }
            }
            return result;
        }

        #region ISourceTreeResolver Members
        [EditorBrowsable(EditorBrowsableState.Never)]
        internal static string FormAttributeName(IAttributeElement element)
        {
            return FormAttributeName(element, AttributeSyffixAppendOptions.AppendIfAbsent);
        }

        /// <summary>
        /// Builds an attribute's class name. A leading @ or [ is cleaned off first. AppendIfAbsent
        /// adds "Attribute" unless the name already ends with it in any case, so "Obsolete" gives
        /// "ObsoleteAttribute" and "FooAttribute" is unchanged. Always appends it unconditionally,
        /// and any other option leaves the name as is. A null element gives an empty string, but an
        /// empty name gives null.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        internal static string FormAttributeName(IAttributeElement element, AttributeSyffixAppendOptions options)
        {
            if (element == null)
            {
                return string.Empty;
            }

            string name = element.Name;
            if (name == null || name.Length == 0)
            {
                return null;
            }
            if (name.StartsWith("@"))
            {
                name = SourceModelUtils.CleanUpName(name);
            }
            else if (name.StartsWith("["))
            {
                name = SourceModelUtils.CleanUpName(name);
            }

            switch (options)
            {
                case AttributeSyffixAppendOptions.AppendIfAbsent:
                    if (!name.ToLower().EndsWith("attribute"))
                    {
                        name += "Attribute";
                    }
                    break;
                case AttributeSyffixAppendOptions.Always:
                    name += "Attribute";
                    break;
            }
            return name;
        }

        /// <summary>
        /// An instance cache set here takes precedence over the shared one from LiteModelUtils;
        /// passing null makes GetResolvingCache fall back to the shared one.
        /// </summary>
        public void SetResolvingCache(IResolvingCache cache)
        {
            _ResolvingCache = cache;
        }

        public IResolvingCache GetResolvingCache()
        {
            if (_ResolvingCache != null)
            {
                return _ResolvingCache;
            }
            return LiteModelUtils.GetResolvingCache();
        }

        /// <summary>
        /// Namespaces resolve by name. Anything else uses its first declaration, unless that is a
        /// member found where the element is used as a type reference and the member is neither a
        /// typedef nor a type; then the type of that name is resolved instead.
        /// </summary>
        public IElement GetDeclaration(IElement element)
        {
            if (element == null)
            {
                return null;
            }

            string elementName = element.Name;
            if (element is INamespaceElement)
            {
                return ResolveFirst(element, elementName);
            }

            IElement declaration = FindFirstElementDeclaration(element);

            if (ElementFilters.IsMember(declaration)
                && IsTypeReference(declaration, element)
                && !IsTypeDefDeclaration(declaration)
                && !(declaration is ITypeElement))
            {
                declaration = ResolveType(element, elementName);
            }

            return declaration;
        }

        public void SetActiveProject(IProjectElement project)
        {
            // The project is held weakly, so the resolver does not keep it alive.
            _ActiveProject = new WeakReference(project);
        }
        #endregion

        /// <summary>
        /// Created on first access and reused for the resolver's lifetime.
        /// </summary>
        private IElement DynamicTypeElement
        {
            get
            {
                if (_DynamicTypeElement == null)
                {
                    _DynamicTypeElement = new LiteDynamicTypeElement();
                }
                return _DynamicTypeElement;
            }
        }

        public SourceTreeResolverOptions Options
        {
            get { return _Options; }
        }

        public ISourceModelService SourceModelService
        {
            get { return _SourceModelService; }
        }

        public ILanguageService LanguageService
        {
            get { return _LanguageService; }
        }

        /// <summary>
        /// Await yields the single type argument of the awaited type, so awaiting Task&lt;int&gt;
        /// gives int. Non-generic types, or generics with other than one type parameter, give null.
        /// </summary>
        public IElement Resolve(IAwaitExpression expression)
        {
            if (expression == null)
            {
                return null;
            }

            IExpression sourceExpression = expression.SourceExpression;
            if (sourceExpression == null)
            {
                return null;
            }

            ITypeElement typeElement = ResolveExpression(sourceExpression) as ITypeElement;
            if (typeElement == null || !typeElement.IsGeneric)
            {
                return null;
            }

            ITypeParameterCollection typeParameters = typeElement.TypeParameters;
            if (typeParameters == null || typeParameters.Count != 1)
            {
                return null;
            }

            ITypeReferenceExpression activatedType = typeParameters[0].ActivatedType;
            if (activatedType == null)
            {
                return null;
            }

            return ResolveExpression(activatedType);
        }

        /// <summary>
        /// Joins parts with ".", skipping null or empty ones and passing each through
        /// ReplaceAccessOperators; a single part is returned as given, without that replacement.
        /// For ("A", null, "B") the two non-empty parts are joined with one dot, while an empty
        /// first part followed by "B" leaves a leading dot.
        /// </summary>
        public static string GetFullName(params string[] parts)
        {
            if (parts == null || parts.Length == 0)
            {
                return string.Empty;
            }

            if (parts.Length == 1)
            {
                return parts[0];
            }

            StringBuilder sb = new StringBuilder();
            string first = parts[0];
            if (first != null && first.Length > 0)
            {
                sb.Append(SourceModelUtils.ReplaceAccessOperators(first));
            }

            int len = parts.Length;
            for (int i = 1; i < len; i++)
            {
                string s = parts[i];
                if (s != null && s.Length > 0)
                {
                    sb.Append(".");
                    sb.Append(SourceModelUtils.ReplaceAccessOperators(s));
                }
            }

            return sb.ToString();
        }

        /// <summary>
        /// Returns the first project file whose name without extension equals name, ignoring case,
        /// so "Form1" matches "form1.vb".
        /// </summary>
        private static ISourceFile FindFile(IProjectElement project, string name)
        {
            ISourceFileCollection files = project.GetAllFiles();
            if (files == null)
            {
                return null;
            }

            int count = files.Count;
            for (int i = 0; i < count; i++)
            {
                ISourceFile file = files[i];
                string fileName = Path.GetFileNameWithoutExtension(file.Name);
                if (string.Compare(fileName, name, true) == 0)
                {
                    return file;
                }
            }

            return null;
        }

        /// <summary>
        /// True when a string-literal argument, once trimmed, starts with value followed by a
        /// comma. Value "Foo" matches " Foo, Bar" but not "Foo" alone or "FooBar, x".
        /// </summary>
        private static bool HasArgument(IAttributeElement attr, string value)
        {
            if (attr == null || attr.Arguments == null || string.IsNullOrEmpty(value))
            {
                return false;
            }

            int count = attr.Arguments.Count;
            for (int i = 0; i < count; i++)
            {
                IPrimitiveExpression primitive = attr.Arguments[i] as IPrimitiveExpression;
                if (primitive != null && primitive.Value != null && primitive.PrimitiveType == PrimitiveType.String)
                {
                    string argument = (string)primitive.Value;
                    argument = argument.Trim();
                    if (argument.StartsWith(value + ","))
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Two-level cache of declaration lookups: the outer table maps a scope element to a
        /// HybridObjectStorage, which maps a name to the declarations found, with lookups that can
        /// ignore case.
        /// </summary>
        private class ResolverDeclarationsCache
        {
            private Hashtable _Cache;

            public ResolverDeclarationsCache()
            {
                _Cache = new Hashtable();
            }

            /// <summary>
            /// Returns true for any stored entry, even a null collection, so a remembered empty
            /// lookup is told apart from one never made.
            /// </summary>
            private bool GetDeclarations(Hashtable cache, IElement scope, string name, bool ignoreCase, out IElementCollection declarations)
            {
                declarations = null;
                Object o = cache[scope];
                HybridObjectStorage objStorage = null;
                if (o != null)
                {
                    objStorage = (HybridObjectStorage)o;
                    string key = name;
                    if (key != null && objStorage.Contains(key, ignoreCase))
                    {
                        declarations = (IElementCollection)(objStorage.Get(key, ignoreCase));
                        return true;
                    }
                }
                return false;
            }

            /// <summary>
            /// Creates the per-scope storage on the first put for that scope; a null name stores
            /// nothing.
            /// </summary>
            private void PutDeclarations(Hashtable cache, IElement scope, string name, IElementCollection declarations)
            {
                Object o = cache[scope];
                HybridObjectStorage objStorage = null;
                if (o != null)
                {
                    objStorage = (HybridObjectStorage)o;
                }

                if (objStorage == null)
                {
                    objStorage = new HybridObjectStorage();
                    cache.Add(scope, objStorage);
                }

                string key = name;

                if (key != null)
                {
                    objStorage.Add(key, declarations);
                }
            }

            /// <summary>
            /// Declarations are shared per enclosing type, else per namespace, else per file for a
            /// file whose name ends in xaml; an element with none of these has no scope and is
            /// never cached.
            /// </summary>
            private IElement GetScope(IElement start)
            {
                IElement scope = start.ParentType;
                if (scope == null)
                {
                    scope = start.ParentNamespace;
                }
                if (scope == null && start.FirstFile != null && start.FirstFile.FullName.ToLower().EndsWith("xaml"))
                {
                    scope = start.FirstFile; // treat xaml differently then other files
                }

                return scope;
            }

            public bool GetDeclarations(IElement start, string name, bool ignoreCase, out IElementCollection declarations)
            {
                declarations = null;
                IElement scope = GetScope(start);
                if (scope == null)
                {
                    return false;
                }

                return GetDeclarations(_Cache, scope, name, ignoreCase, out declarations);
            }

            public void PutDeclarations(IElement start, string name, IElementCollection declarations)
            {
                IElement scope = GetScope(start);
                if (scope == null)
                {
                    return;
                }

                PutDeclarations(_Cache, scope, name, declarations);
            }

            public void Clear()
            {
                if (_Cache != null)
                {
                    _Cache.Clear();
                }
                _Cache = null;
            }
        }
        
        /// <summary>
        /// Indexes local declarations by signature part, keeping every declaration with the same
        /// key in insertion order so FindDeclaration can pick the latest-added one that is visible.
        /// </summary>
        private class LocalDeclarationCache
        {
            private Hashtable _Locals;

            public LocalDeclarationCache(IElementCollection locals, bool isCaseSensitive)
            {
                _Locals = HashtableUtils.CreateHashtable(isCaseSensitive);

                if (locals == null || locals.Count == 0)
                {
                    return;
                }

                foreach (IElement local in locals)
                {
                    AddLocal(local);
                }
            }

            /// <summary>
            /// Compares the start of each element's first name range; if either has no name ranges,
            /// the declaration does not count as starting after.
            /// </summary>
            private bool StartsAfter(IElement declaration, IElement element)
            {
                if (declaration == null || element == null)
                {
                    return false;
                }

                if (declaration.NameRanges == null || declaration.NameRanges.Count == 0)
                {
                    return false;
                }

                if (element.NameRanges == null || element.NameRanges.Count == 0)
                {
                    return false;
                }

                TextRange declRange = declaration.NameRanges[0];
                TextRange elementRange = element.NameRanges[0];

                SourcePoint declStart = (SourcePoint)declRange.Start;
                SourcePoint elementStart = (SourcePoint)elementRange.Start;

                return declStart > elementStart;
            }

            /// <summary>
            /// An unknown name gives an empty collection instead of null.
            /// </summary>
            private IElementCollection GetLocals(string name)
            {
                IElementCollection result = new IElementCollection();
                if (!_Locals.ContainsKey(name))
                {
                    return result;
                }
                return (_Locals[name] as IElementCollection);
            }

            /// <summary>
            /// Scans same-named locals from last added to first. It returns the first one that
            /// starts no later than start, has a parent, is not an arglist parameter, and whose
            /// parent contains start. For an x declared in a method and another x in a nested block
            /// added later, a use inside the block gets the inner x and a use outside it gets the
            /// outer one.
            /// </summary>
            public IElement FindDeclaration(IElement start, string name)
            {
                IElementCollection locals = GetLocals(name);
                if (locals == null || locals.Count == 0)
                {
                    return null;
                }

                int count = locals.Count;
                for (int i = count - 1; i >= 0; --i)
                {
                    IElement local = locals[i];

                    if (StartsAfter(local, start))
                    {
                        // local variable started after an element - cannot be used as a local variable
                        continue;
                    }

                    IElement parent = SourceModelUtils.GetParent(local);
                    if (parent == null)
                    {
                        continue;
                    }

                    IParameterElement parameter = local as IParameterElement;
                    if (parameter != null && parameter.IsArgList)
                    {
                        continue;
                    }

                    if (start.IsParentedBy(parent))
                    {
                        return local;
                    }
                }

                return null;
            }

            public void AddLocal(IElement local)
            {
                // Locals without a signature part are not indexed; a repeated key appends to the
                // existing collection.
                string signaturePart = LiteModelUtils.GetSignaturePart(local);
                if (signaturePart == null)
                {
                    return;
                }

                IElementCollection locals = null;

                if (_Locals.ContainsKey(signaturePart))
                {
                    locals = _Locals[signaturePart] as IElementCollection;
                }
                else
                {
                    locals = new IElementCollection();
                    _Locals.Add(signaturePart, locals);
                }

                locals.Add(local);
            }
        }

        /// <summary>
        /// Orders elements by their number of optional parameters. An element whose
        /// optional-parameter collection is null sorts first; otherwise fewer sorts first, so 1
        /// comes before 3.
        /// </summary>
        private class OptionalParametersCountComparer : IComparer
        {
            public readonly static OptionalParametersCountComparer Default = new OptionalParametersCountComparer();

            public int Compare(object x, object y)
            {
                IElementCollection paramCol1 = ParametersHelper.GetOptionalParameters(x as IWithParameters);
                IElementCollection paramCol2 = ParametersHelper.GetOptionalParameters(y as IWithParameters);

                if (paramCol1 == null && paramCol2 == null)
                {
                    return 0;
                }

                if (paramCol1 == null)
                {
                    return -1;
                }

                if (paramCol2 == null)
                {
                    return 1;
                }

                return Comparer.DefaultInvariant.Compare(paramCol1.Count, paramCol2.Count);
            }            
        }

        /// <summary>
        /// Namespaces are always visible, as is anything in the same project. From another project,
        /// a member is visible when it is Public, Protected or NotSet, or when it is Friend and
        /// InternalsAreVisibleToProject agrees. Everything else, including elements that are not
        /// members, is not visible.
        /// </summary>
        public static bool IsVisibleFromImports(IProjectElement project, IElement element)
        {
            if (element == null)
            {
                return false;
            }

            if (element is INamespaceElement)
            {
                return true;
            }

            if (element.Project != null && element.Project == project)
            {
                return true;
            }

            if (element is IMemberElement)
            {
                IMemberElement member = (IMemberElement)element;
                return
                    (member.Visibility == MemberVisibility.Public) ||
                    (member.Visibility == MemberVisibility.Protected) ||
                    (member.Visibility == MemberVisibility.NotSet) ||
                    (member.Visibility == MemberVisibility.Friend) && InternalsAreVisibleToProject(element, project);
            }

            return false;
        }

        /// <summary>
        /// Non-namespace elements always allow nested search, and so does every element when no
        /// language service exists; for namespaces it depends on the element's language.
        /// </summary>
        public static bool SupportsNestedSearch(IElement element)
        {
            if (element == null)
                return false;
            if (ParserServices.LanguageService == null)
                return true;
            string languageID = ParserServices.LanguageService.GetLanguageID(element);

            return !(element is INamespaceElement) || ParserServices.LanguageService.SupportsNestedNamespaceSearch(languageID);
        }

        /// <summary>
        /// Non-references and references inside a namespace reference give false. Otherwise C#
        /// gives true, and Visual Basic gives true only when the reference's parent is not itself a
        /// reference expression.
        /// </summary>
        public static bool CheckSkipNamespaces(IElement element)
        {
            if (element == null)
                return false;
            IReferenceExpression referenceExpression = element as IReferenceExpression;
            if (referenceExpression == null)
                return false;
            if (referenceExpression.Parent is INamespaceReference)
                return false;
            if (ParserServices.IsInVisualBasic(element))
            {
                IReferenceExpression refex = referenceExpression.Parent as IReferenceExpression;
                return refex == null;
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// True only for a reference whose parent is a method reference expression and which is not
        /// inside a namespace reference.
        /// </summary>
        public static bool CheckTypesFirst(IElement element)
        {
            if (element == null)
                return false;
            IReferenceExpression referenceExpression = element as IReferenceExpression;
            if (referenceExpression == null)
                return false;
            if (referenceExpression.Parent is INamespaceReference)
                return false;
            IReferenceExpression parentReferenceExpression = referenceExpression.Parent as IReferenceExpression;

            return parentReferenceExpression is IMethodReferenceExpression;
        }
        
        ISourceTreeResolverOptions ISourceTreeResolver.Options
        {
            // The explicit interface implementation exposes the concrete options object through
            // ISourceTreeResolver.
            get { return this.Options; }
        }
    }

}
