/*
 * Finds declarations that nothing references and reports them as dead code. CheckCodeIssues stores
 * the requested scope in _CheckScope, builds a type filter from the subclass's GetDeclarationTypes
 * and walks the element tree recursively, expanding project source files through the project's
 * snapshot list. Each element that passes the filter goes through IsUnusedDeclaration. That method
 * asks subclass hooks whether the element may be checked and where to search, then takes
 * references from the resolver's mapping or a direct search, and falls back to the other files of
 * a partial type. _CheckScope holds a value only during one CheckCodeIssues call and is cleared in
 * a finally block.
 */
using System;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
    /// <summary>
    /// Subclasses supply the declaration types and may override the search scope, the issue name
    /// and the eligibility hooks.
    /// </summary>
    public abstract class UnusedElementIssueSearcher : BaseCodeIssueSearcher {

        #region Fields

        /// <summary>
        /// Set by CheckCodeIssues for one check and read by IsUnusedDeclaration to choose between
        /// the resolver mapping and a direct reference search; null outside a check.
        /// </summary>
        IElement _CheckScope; 

        #endregion // Fields

        #region Methods

        /// <summary>
        /// The returned types build the ElementTypeFilter; an element is examined only if that
        /// filter accepts it.
        /// </summary>
        protected abstract Type[] GetDeclarationTypes();
        
        #region GetElementsList
        IElement GetDeclarationKey(IElement declaration) {
            IProjectElement project = declaration.Project;
            if (project == null)
                return declaration;

            ProjectSourceModelCache cache = project.SourceModel as ProjectSourceModelCache;
            return cache.FindElementInSnapshotStructure(declaration);
        }

        /// <summary>
        /// Passes each element of the collection to the single-element overload. A null collection
        /// ends this branch, as when GetElementChildren finds no snapshot cache.
        /// </summary>
        void CollectUnusedDeclarations(IElementCollection list, ReferenceSearcher searcher, 
            ScopeResolveResult resolveResult, SolutionElement solution,
            IElementCollection elements, ElementTypeFilter filter) {
            if (elements == null)
                return;
            int count = elements.Count;
            for (int i = 0; i < count; i ++)
                CollectUnusedDeclarations(list, searcher, resolveResult, solution, elements[i], filter);
        }

        /// <summary>
        /// Fake nodes contribute no children. A source file that belongs to a project is expanded
        /// from the project's snapshot list for that file name instead of its own Children. A
        /// missing cache yields null, which the caller treats as no children.
        /// </summary>
        IElementCollection GetElementChildren(IElement element) {
            if (element.IsFakeNode)
                return new IElementCollection();
            if (!(element is ISourceFile) || element.Project == null)
                return element.Children;

            IProjectElement project = element.Project;
            ProjectSourceModelCache cache = project.SourceModel as ProjectSourceModelCache;
            if (cache == null)
                return null;
            return cache.GetFileSnapshotList(element.Name);
        }

        /// <summary>
        /// Depth-first pre-order: the element is tested before its children, so results come out in
        /// tree order. Children are visited whether or not the parent matched, so a local inside an
        /// unused method is still tested on its own.
        /// </summary>
        void CollectUnusedDeclarations(IElementCollection list, ReferenceSearcher searcher,
            ScopeResolveResult resolveResult, SolutionElement solution,
            IElement element, ElementTypeFilter filter) {

            if (element == null)
                return;

            // The solution element is passed as the scope argument; subclasses can replace it
            // through GetSearchScope.
            if (filter.Apply(element) && IsUnusedDeclaration(searcher, resolveResult, solution, element))
                list.Add(element);

            IElementCollection children = GetElementChildren(element);
            CollectUnusedDeclarations(list, searcher, resolveResult, solution, children, filter);
        }
        #endregion

        #region Reference utils

        /// <summary>
        /// Returns true only when there is exactly one reference and its name range lies inside the
        /// declaration's first range in the same file, as with a method whose only use is a
        /// recursive call in its own body. The only caller passes a non-empty list, so
        /// references[0] exists.
        /// </summary>
        bool DeclarationContainsSingleReference(IElement declaration, IElementCollection references) {
            if (declaration == null)
                return false;

            SourceRange declRange = (SourceRange)declaration.FirstRange;
            if (declRange.IsEmpty)
                return false;

            // More than one reference -> return false
            if ((references == null) || (references.Count > 1 ))
                return false;

            // Only one reference -> check inclusion
            IElement reference = references[0];
            SourceRange refRange = (SourceRange)reference.FirstNameRange;
            if (refRange.IsEmpty) 
                return false;

            return declRange.Contains(refRange) && (declaration.FirstFile == reference.FirstFile);
        }

        /// <summary>
        /// Returns every file of the parent type when that type spans more than one file. For
        /// example, a class split across A.cs and B.cs gives those two files. A single-file type or
        /// a missing parent type yields null.
        /// </summary>
        IElementCollection GetPartialTypeScopes(IElement declaration) {
            if (declaration == null)
                return null;
            ITypeElement type = declaration.ParentType;

            // Check partial type
            if (type == null)
                return null;
            ISourceFileCollection typeFiles = ((IElement)type).Files;
            if ((typeFiles == null) || (typeFiles.Count <= 1))
                return null;

            // Holder for each scope
            IElementCollection results = new IElementCollection();
            foreach (IElement typeFile in typeFiles)
                results.Add(typeFile);
            return results;
        }

        bool NeedToSearchReferencesInsidePartialType(IElement declaration) {
            // Check code to check
            if (declaration == null)
                return false;

            // Only members
            if (!ElementFilters.IsMember(declaration))
                return false;

            // We should exclude members defined in a scope for two reasons:
            // a) This scope will be anyway checked in any case;
            // b) We'll have false-positive results because checked declaration
            // can be hidden by another local variable (we'll find one or more 
            // DeclarationMemberReferenceExpression that will resolve in local member)
            if (ElementFilters.IsLocal(declaration))
                return false;

            return true;
        }

        /// <summary>
        /// Fallback for when the primary search finds nothing: searches all files of a partial
        /// parent type. Returns null when the declaration does not qualify or the type lives in one
        /// file.
        /// </summary>
        IElementCollection GetReferencesInsidePartialType(ReferenceSearcher searcher, IElement declaration) {
            // Check searcher and code to check
            if ((searcher == null) || (declaration == null))
                return null;

            // We can do this check beyond any file because
            // it's resource-consuming procedure
            if (!NeedToSearchReferencesInsidePartialType (declaration))
                return null;

            // Check scopes
            IElementCollection scopes = GetPartialTypeScopes(declaration);
            if ((scopes == null) || (scopes.Count == 0))
                return null;

            // Perform searching process
            return searcher.FindLiteReferences(scopes, declaration, 1);
        }

        /// <summary>
        /// Methods and properties count as ranged scopes. When the check scope is one of them,
        /// references are searched directly instead of being taken from the resolver mapping.
        /// </summary>
        bool IsRangedScope(IElement scope) {
            if (scope == null)
                return false;
            return ElementFilters.IsMethod(scope) ||
                ElementFilters.IsProperty(scope);
        }

        #endregion

        #region Class helpers
        /// <summary>
        /// Returns false when either argument is null. Otherwise the member is passed to the
        /// resolver as a method element, so a member that is not a method goes in as null.
        /// </summary>
        protected bool IsEventHandler(ScopeResolveResult resolveResult, IMemberElement member) {
            if (resolveResult == null)
                return false;
            if (member == null)
                return false;
            return resolveResult.IsEventHandler(member as IMethodElement);
        }

        /// <summary>
        /// Reports every element of the list; a null list reports nothing.
        /// </summary>
        protected void AddDeadCode(CheckCodeIssuesEventArgs ea, IElementCollection elements) {
            if (elements == null)
                return;
            foreach (IElement element in elements)
                AddDeadCode(ea, element);
        }

        #endregion // Class helpers

        /// <summary>
        /// The default keeps the scope passed in, which from the tree walk is the solution element.
        /// </summary>
        protected virtual IElement GetSearchScope(IElement scope, IElement declaration) {
            return scope;
        }

        /// <summary>
        /// Marks the element's first name range as dead code, labelled by GetIssueName.
        /// </summary>
        protected virtual void AddDeadCode(CheckCodeIssuesEventArgs ea, IElement element) {
            ea.AddDeadCode((SourceRange)element.FirstNameRange, GetIssueName(element));
        }

        /// <summary>
        /// Returns false for declarations the subclass excludes. Otherwise references come from the
        /// resolver's declaration mapping. When the check scope is a method or property, or there
        /// is no resolver result, the search scope is scanned directly. If nothing is found, the
        /// other files of a partial type are searched. The declaration is unused when no reference
        /// is found or its only reference lies inside itself.
        /// </summary>
        protected virtual bool IsUnusedDeclaration(ReferenceSearcher searcher, ScopeResolveResult resolveResult, 
            IElement scope, IElement declaration) {
            if (declaration == null)
                return false;

            if (!CanCheckUnusedDeclaration(resolveResult, declaration))
                return false;

            // It can be ranged scope (such as method or property body)
            // Do we have such scope?
            bool rangedScope = IsRangedScope(_CheckScope);

            // The scope is resolved before the branch so a subclass can narrow the direct search,
            // for example to the method that encloses a local.
            scope = GetSearchScope(scope, declaration);

            IElementCollection refs = null;
            if (resolveResult != null && !rangedScope) {

                // The mapping is keyed by the declaration itself. A null mapping leaves refs null,
                // which leads to the partial-type fallback.
                DeclarationReferencesMapping mapping = resolveResult.GetDeclarationReferencesMapping();
                if (mapping != null)
                    refs = mapping[declaration];
            }
            else if (scope != null) {
                // When the search scope has the same name range as the declaration, such as a
                // method searched within itself, the search widens to the file so that uses
                // outside its own body are found.
                if (declaration.FirstNameRange == scope.FirstNameRange)
                    scope = scope.FirstFile;
                refs = searcher.FindLiteReferences(scope, declaration, 1);
            }

            if ((refs == null) || (refs.Count == 0))
                refs = GetReferencesInsidePartialType(searcher, declaration);

            // Example: a private method whose only reference is a recursive call in its own body
            // has one reference inside its range, so it counts as unused.
            return (refs == null) || (refs.Count == 0) || DeclarationContainsSingleReference(declaration, refs);
        }

        /// <summary>
        /// Builds one filter, one ReferenceSearcher and one resolver result per check and shares
        /// them across the whole tree walk. scope must be non-null, which CheckCodeIssues ensures.
        /// </summary>
        protected virtual IElementCollection GetUnusedDeclarations(CheckCodeIssuesEventArgs ea, IElement scope, Type[] types) {
            SolutionElement solution = scope.Solution as SolutionElement;
            ElementTypeFilter filter = new ElementTypeFilter(types);
            ReferenceSearcher searcher = new ReferenceSearcher();
            IElementCollection list = new IElementCollection();
            ScopeResolveResult resolveResult = ea.ResolveScope();

            CollectUnusedDeclarations(list, searcher, resolveResult, solution, scope, filter);
            return list;
        }
        #endregion // Methods

        #region Properties
        protected virtual string IssueName { get { return "Unused declaration"; } }
        protected virtual string GetIssueName(IElement element) {
            return IssueName;
        }
        /// <summary>
        /// The default accepts every declaration.
        /// </summary>
        protected virtual bool CanCheckUnusedDeclaration(IElement declaration) {
            return true;
        }
        /// <summary>
        /// This resolver-aware overload forwards to the simpler one, so a subclass may override
        /// either of them.
        /// </summary>
        protected virtual bool CanCheckUnusedDeclaration(ScopeResolveResult resolveResult, IElement declaration) {
            return CanCheckUnusedDeclaration(declaration);
        }
        #endregion // Properties

        #region Overrides
        /// <summary>
        /// Ignores a null scope. Otherwise it records the scope in _CheckScope, collects unused
        /// declarations of the subclass's types and reports each one.
        /// </summary>
        public override void CheckCodeIssues(CheckCodeIssuesEventArgs ea) {
            IElement scope = ea.Scope;
            if (scope == null)
                return;

            _CheckScope = scope;

            try {
                IElementCollection list = GetUnusedDeclarations(ea, scope, GetDeclarationTypes());
                AddDeadCode(ea, list);
            }
            finally {
                // Cleared even when collection throws, so a later check does not read a stale
                // scope.
                _CheckScope = null;
            }
        }
        #endregion // Overrides
    }
}
