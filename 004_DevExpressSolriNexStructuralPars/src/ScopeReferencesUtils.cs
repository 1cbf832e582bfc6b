/*
 * Walks the elements under a given scope and resolves each element that an optional filter accepts
 * to its declaration. It collects the resulting reference–declaration pairs into a result object,
 * which builds its lookup maps only when they are asked for. ScopeReferencesResolver's public
 * Resolve sets up per-run state: the abort flag, a per-scope memo of earlier lookups and an
 * optional external resolver. It brackets the walk with BeginResolve/EndResolve and project-symbol
 * sync calls, then recurses either through parsed node lists or through per-file snapshots taken
 * from a project cache. ScopeResolveResult stores the pairs and rebuilds two mapping objects on
 * demand; any later add discards them. A finished result can be assigned back as
 * ResolvedResultCache, so later lookups read its maps instead of resolving again.
 */
using System;
using System.Collections;
using System.Text;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser
{
	public class ScopeReferencesResolver
	{
		/// <summary>
		/// Set by StopResolving and checked between elements by the walkers. It is reset at the
		/// start of each public Resolve call and copied into the result at the end.
		/// </summary>
		bool _IsAborted;
		IElementFilter _Filter;
		ISourceTreeResolver _Resolver;
		ScopeReferencesFlags _Flags;
		/// <summary>
		/// Two-level memo for the current run. The outer key is a scope element; its value is an
		/// inner Hashtable from a GetSourceKey key to the resolved declaration, which may be null.
		/// It exists only during Resolve and is set back to null in its finally block.
		/// </summary>
		Hashtable _ElementsCache;
		/// <summary>
		/// When non-null, each of the three Resolve*Declaration methods answers only from this
		/// result's reference map and never calls the tree resolver.
		/// </summary>
		ScopeResolveResult _ResolvedResultCache;
		ISourceTreeResolver _ExternalResolver;

		public ScopeReferencesResolver() : this(null, ScopeReferencesFlags.None)
		{
		}

		public ScopeReferencesResolver(IElementFilter filter) : this(filter, ScopeReferencesFlags.None)
		{
		}

		public ScopeReferencesResolver(IElementFilter filter, ScopeReferencesFlags flags)
		{
			_Filter = filter;
			_Flags = flags;
		}
		/// <summary>
		/// True only when every bit of flag is also set in flags.
		/// </summary>
		bool FlagIsSet(ScopeReferencesFlags flags, ScopeReferencesFlags flag)
		{
			return (flags & flag) == flag;
		}
		/// <summary>
		/// An external resolver, if present, is returned as is; otherwise a new SourceTreeResolver
		/// is given its own fresh resolving cache.
		/// </summary>
		ISourceTreeResolver CreateResolver()
		{
			if (_ExternalResolver != null)
				return _ExternalResolver;

			SourceTreeResolver resolver = new SourceTreeResolver();
			IResolvingCache cache = SourceModelUtils.CreateResolvingCache();
			resolver.SetResolvingCache(cache);
			return resolver;
		}
		/// <summary>
		/// If the element itself has no entry and it is a method call expression or statement, the
		/// entry for its Source is used instead, so a call shares the declaration of its callee
		/// reference.
		/// </summary>
		IElement GetResultFromCache(IElement element)
		{
			if (element == null)
				return null;

			ReferenceDeclarationMapping mapping = _ResolvedResultCache.GetReferenceDeclarationMapping();
			if (mapping == null)
				return null;

			IElement declaration = mapping[element];
			if (declaration == null)
			{
				IWithSource methodCallStatement = element as IMethodCallExpression;
				if (methodCallStatement == null) methodCallStatement = element as IMethodCallStatement;
				if (methodCallStatement == null || methodCallStatement.Source == null)
					return null;
				declaration = mapping[methodCallStatement.Source];
			}
			return declaration;
		}
		/// <summary>
		/// Resolves an HTML attribute by its Value text; any other element gives null, so callers
		/// fall through to their next step.
		/// </summary>
		IElement ResolveHtmlAttribute(IElement element)
		{
			if (element == null)
				return null;
			if (!(element is HtmlAttribute))
				return null;
			HtmlAttribute htmlAttribute = (HtmlAttribute)element;
			return Resolver.ResolveFirst(element, htmlAttribute.Value);
		}
		/// <summary>
		/// Lookup order shared with the field and general variants: the cached result first and
		/// exclusively, then the HTML attribute, then the resolver's specific search.
		/// </summary>
		IElement ResolveLocalDeclaration(IElement element) 
		{
			if (_ResolvedResultCache != null)
				return GetResultFromCache(element);

			IElement htmlDeclaration = ResolveHtmlAttribute(element);
			if (htmlDeclaration != null)
				return htmlDeclaration;

			return Resolver.FindLocalDeclaration(element);
		}

		IElement ResolveFieldDeclaration(IElement element) 
		{
			if (_ResolvedResultCache != null)
				return GetResultFromCache(element);

			IElement htmlDeclaration = ResolveHtmlAttribute(element);
			if (htmlDeclaration != null)
				return htmlDeclaration;

			return Resolver.FindFieldDeclaration(element);
		}

		IElement ResolveDeclaration(IElement element) 
		{
			if (_ResolvedResultCache != null)
				return GetResultFromCache(element);

			IElement htmlDeclaration = ResolveHtmlAttribute(element);
			if (htmlDeclaration != null)
				return htmlDeclaration;

			// With ResolveTypes set, type reference expressions use ResolveType instead of the
			// general declaration search.
			if (FlagIsSet(_Flags, ScopeReferencesFlags.ResolveTypes) && element is ITypeReferenceExpression)
				return Resolver.ResolveType((ITypeReferenceExpression)element);

			return Resolver.FindFirstElementDeclaration(element);
		}
        /// <summary>
        /// Memo scope for non-local lookups: the nearest enclosing type, else the namespace, else
        /// the file. An element outside any type but inside a namespace is therefore cached per
        /// namespace.
        /// </summary>
        IElement GetScope(IElement source) 
		{
			IElement scope = source.ParentType;
            if (scope == null)
                scope = source.ParentNamespace;
			if (scope == null)
				scope = source.FirstFile;
			return scope;
		}

		/// <summary>
		/// Local lookups are cached per method or accessor; outside one this is null and
		/// GetResolvedLocal gives up.
		/// </summary>
		IElement GetLocalScope(IElement source) 
		{
			return source.ParentMethodOrAccessor;
		}
		/// <summary>
		/// Method references and calls are keyed by the element object itself, so two calls with
		/// equal text never share an entry. Other references are keyed by FullSignature, so
		/// repeated identical references within one scope share one lookup; all remaining elements
		/// are keyed by Name.
		/// </summary>
		object GetSourceKey(IElement source)
		{
			if (source == null)
				return string.Empty;

			if (source is IMethodReferenceExpression || source is IMethodCallExpression || source is IMethodCallStatement)
				return source;

			if (source is IReferenceExpression)
			{
				IReferenceExpression reference =  (IReferenceExpression) source;
				return reference.FullSignature;
			}
			return source.Name;
		}
		/// <summary>
		/// The inner map for a scope is created on first use. The first value stored for a key
		/// stays, because later adds with the same key are ignored, so a cached null is not
		/// overwritten here.
		/// </summary>
		void AddDeclaration(Hashtable resolvedElements, IElement scope, IElement source, IElement declaration) 
		{
			object subMap = resolvedElements[scope];
			Hashtable elements = null;
			if (subMap != null)
				elements = (Hashtable)subMap;
			if (elements == null)
			{
				elements = new Hashtable();
				resolvedElements.Add(scope, elements);
			}
			object key = GetSourceKey(source);
			if (key != null && !elements.Contains(key))
				elements.Add(key, declaration);
		}
		/// <summary>
		/// Returns true only for a non-null local. A cache hit counts only when source lies inside
		/// the cached declaration; otherwise the local is resolved again. A failed resolution is
		/// still recorded under the method scope.
		/// </summary>
		bool GetResolvedLocal(IElement source, Hashtable resolvedElements, out IElement declaration) 
		{
			declaration = null;
			IElement scope = GetLocalScope(source);
			if (scope != null) 
			{
				if (GetResolvedElement(resolvedElements, scope, source, out declaration) && source.IsParentedBy(declaration))
					return true;

				declaration = ResolveLocalDeclaration(source);
				if (declaration != null) 
				{
					AddDeclaration(resolvedElements, scope, source, declaration);
					return true;
				} 
				else
					AddDeclaration(resolvedElements, scope, source, declaration);
			}
			return false;
		}
		/// <summary>
		/// A cached entry is accepted only if it is a field element. Unlike the local path, failed
		/// lookups are not recorded.
		/// </summary>
		bool GetResolvedField(IElement source, Hashtable resolvedElements, out IElement declaration)
		{
			declaration = null;
			IElement scope = GetScope(source);
			if (scope != null)
			{
				if (GetResolvedElement(resolvedElements, scope, source, out declaration)
					&& (declaration != null) && (declaration is IFieldElement))
					return true;

				declaration = this.ResolveFieldDeclaration(source);
				if (declaration != null)
				{
					AddDeclaration(resolvedElements, scope, source, declaration);
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// True means the key exists even when the stored declaration is null, so callers check the
		/// value themselves.
		/// </summary>
		bool GetResolvedElement(Hashtable resolvedElements, IElement scope, IElement source, out IElement declaration)
		{
			declaration = null;

			object subMap = resolvedElements[scope];
			Hashtable elements = null;
			if (subMap != null) 
			{
				elements = (Hashtable)subMap;
				object key = GetSourceKey(source);
				if (key != null && elements.ContainsKey(key))
				{
					declaration = (IElement)elements[key];
					return true;
				}
			}
			return false;
		}
		/// <summary>
		/// Produces text such as "Member: M, Element: E " followed by the source range of the
		/// element's first name.
		/// </summary>
		string GetElementInfo(IElement source) 
		{
			if (source == null)
				return "";
			StringBuilder sb = new StringBuilder();
			if (source.ParentMember != null)
				sb.Append("Member: " + ((IElement)source.ParentMember).Name + ", ");
			sb.Append("Element: " + source.Name + " ");
			sb.Append(source.FirstNameRange.ToSourceRange());
			return sb.ToString();
		}
		/// <summary>
		/// Decides whether a declaration cached under the same key fits this source. A type is
		/// reused only where the source is a type reference. Attributes never reuse, and a
		/// non-namespace that the source uses as a type is rejected. Methods are always resolved
		/// again; namespaces and other members are reused.
		/// </summary>
		bool CanUseCachedDeclaration(IElement source, IElement declaration)
		{
			if (declaration == null)
				return false;

			if (ElementFilters.IsType(declaration))
				return Resolver.IsTypeReference(declaration, source);

			if (source is IAttributeElement)
				return false;

			if (!ElementFilters.IsNamespace(declaration) && Resolver.IsTypeReference(declaration, source))
				return false;

			if (ElementFilters.IsMethod(declaration))
				return false;

			return true;
		}
        /// <summary>
        /// With ResolveLocals set, a non-null local wins first. Otherwise the scope memo is
        /// consulted, and a miss or an unusable entry triggers fresh resolution. A member found
        /// where the source is used as a type is re-resolved by name as a type. With no scope, the
        /// result is null.
        /// </summary>
        IElement GetResolvedElement(IElement source, Hashtable resolvedElements)
        {
			IElement declaration = null;
			if (FlagIsSet(_Flags, ScopeReferencesFlags.ResolveLocals) && GetResolvedLocal(source, resolvedElements, out declaration) && declaration != null)
				return declaration;

			IElement scope = GetScope(source);
			if (scope != null) 
			{
				if (GetResolvedElement(resolvedElements, scope, source, out declaration)
					&& CanUseCachedDeclaration(source, declaration))
					return declaration;

				declaration = this.ResolveDeclaration(source);
				if (ElementFilters.IsMember(declaration) && Resolver.IsTypeReference(declaration, source) && !ElementFilters.IsTypeOrNamespace(declaration))
					declaration = Resolver.ResolveType(source, source.Name);
				// The fresh result, null included, is recorded here, but an older entry under the
				// same key is kept.
				AddDeclaration(resolvedElements, scope, source, declaration);
			}
			return declaration;
		}
		/// <summary>
		/// Every visited element yields a reference, even when unresolved; result.AddDeclaration
		/// ignores null, so an unresolved element adds only a reference with a null declaration.
		/// </summary>
		void ResolveElement(ScopeResolveResult result, IElement element, Hashtable resolvedElements)
		{
			IElement declaration = GetResolvedElement(element, resolvedElements);
			ResolvedReference reference = new ResolvedReference(element, declaration);
			result.AddDeclaration(declaration);
			result.AddReference(reference);
		}
		/// <summary>
		/// Parsed-tree walk: each node recurses with useProjectCache false, so the whole subtree
		/// stays on this path. Entries that are not LanguageElement become null and Resolve skips
		/// them.
		/// </summary>
		void Resolve(ScopeResolveResult result, NodeList list, Hashtable resolvedElements)
		{
			if (list == null || list.Count == 0)
				return;

			for (int i = 0, count = list.Count; i < count; i++)
			{
				if (_IsAborted)
					return;
				Resolve(result, (IElement)(list[i] as LanguageElement), resolvedElements, false);
			}
		}
		/// <summary>
		/// Light-tree walk: each element recurses with useProjectCache true and stops at the first
		/// abort check that sees the flag.
		/// </summary>
		void ResolveElementCollection(ScopeResolveResult result, IEnumerable<IElement> list, Hashtable resolvedElements)
		{
			if (list == null)
				return;
			foreach (IElement element in list)
			{
				if (_IsAborted)
					break;
				this.Resolve(result, element, resolvedElements, true);
			}
		}
        /// <summary>
        /// Detail nodes are visited before ordinary nodes, so their references come first in the
        /// result. SkipChildren prunes only the children; the scope itself was already handled by
        /// Resolve.
        /// </summary>
        void ResolveLanguageElementChildren(ScopeResolveResult result, LanguageElement scope, Hashtable resolvedElements)
        {
			if (scope == null)
				return;
			if (Filter != null && Filter.SkipChildren(scope))
				return;
			this.Resolve(result, scope.DetailNodes, resolvedElements);
			Resolve(result, scope.Nodes, resolvedElements);
		}
		/// <summary>
		/// The file's elements come from the project model's snapshot; if that model is not a
		/// ProjectSourceModelCache, the file contributes nothing.
		/// </summary>
		void ResolveSourceFileChildren(ScopeResolveResult result, ISourceFile file, Hashtable resolvedElements)
		{
			IProjectElement parentProject = file.Project;
			ProjectSourceModelCache cache = parentProject.SourceModel as ProjectSourceModelCache;
			if (cache == null)
				return;

			IEnumerable<IElement> elements = cache.GetFileSnapshot(file.Name);
			this.ResolveElementCollection(result, elements, resolvedElements);
		}

		/// <summary>
		/// Each file goes back through the light-tree dispatch, which routes it to the snapshot
		/// path when it has a project.
		/// </summary>
		void ResolveProjectElementChildren(ScopeResolveResult result, IProjectElement project, Hashtable resolvedElements)
        {
			ISourceFileCollection list = project.GetAllFiles();
			if (list == null || list.Count == 0)
				return;
			for (int i = 0, count = list.Count; i < count; i++)
			{
				if (this._IsAborted)
					return;
				this.ResolveLightElementChildren(result, list[i], resolvedElements);
			}
		}

		/// <summary>
		/// Dispatch order: a source file with a project goes to its snapshot, a project goes to its
		/// files, and anything else goes to AllChildren.
		/// </summary>
		void ResolveLightElementChildren(ScopeResolveResult result, IElement scope, Hashtable resolvedElements)
		{
			if (scope == null)
				return;
			if (Filter != null && Filter.SkipChildren(scope))
				return;

			ISourceFile file = scope as ISourceFile;
			if (file != null && scope.Project != null)
			{
				this.ResolveSourceFileChildren(result, file, resolvedElements);
				return;
			}
			IProjectElement project = scope as IProjectElement;
			if (project != null)
			{
				this.ResolveProjectElementChildren(result, project, resolvedElements);
				return;
			}
			this.ResolveElementCollection(result, scope.AllChildren, resolvedElements);
		}
		/// <summary>
		/// The element itself is resolved only if there is no filter or the filter accepts it. Its
		/// children are walked either way, unless SkipChildren prunes them.
		/// </summary>
		void Resolve(ScopeResolveResult result, IElement scope, Hashtable resolvedElements, bool useProjectCache)
		{
			if (_IsAborted || scope == null)
				return;
			if (Filter == null || Filter.Apply(scope))
				this.ResolveElement(result, scope, resolvedElements);
			if (useProjectCache)
				ResolveLightElementChildren(result, scope, resolvedElements);
			else
				ResolveLanguageElementChildren(result, scope as LanguageElement, resolvedElements);
		}
		/// <summary>
		/// Project symbols are synced once, and then sync is switched off until the finally block
		/// of Resolve turns it back on. Each of these helpers does nothing without an active
		/// solution.
		/// </summary>
		void SyncProjectSymbols()
		{
			SolutionElement solution = ParserServices.SourceModelService.ActiveSolution;
			if (solution != null)
				solution.SyncProjectSymbols();
		}

		void DisableProjectSymbolsSync()
		{
			SolutionElement solution = ParserServices.SourceModelService.ActiveSolution;
			if (solution != null)
				solution.DisableProjectSymbolsSync();
		}

		void EnableProjectSymbolsSync()
		{
			SolutionElement solution = ParserServices.SourceModelService.ActiveSolution;
			if (solution != null)
				solution.EnableProjectSymbolsSync();
		}

		/// <summary>
		/// Only sets the flag; the walk stops at its next check and returns the partial result with
		/// CalculationWasAborted true.
		/// </summary>
		public void StopResolving()
		{
			_IsAborted = true;
		}
		public ScopeResolveResult Resolve(IElement scope)
		{
			// LiteElement scopes take the project-cache path; other elements use the parsed node
			// lists.
			bool useProjectCache = scope is LiteElement;
			return Resolve(scope, useProjectCache);
		}
		public ScopeResolveResult Resolve(IElement scope, bool useProjectCache)
		{
			return Resolve(scope, useProjectCache, null);
		}
        public ScopeResolveResult Resolve(IElement scope, bool useProjectCache, ISourceTreeResolver externalResolver)
        {
			// Order of a run: new result and memo, resolver attached, then BeginResolve unless the
			// resolver is external. Project sync and the walk follow, and cleanup runs in finally
			// even if the walk throws. External resolvers are neither begun nor ended here.
			ScopeResolveResult result = new ScopeResolveResult(scope);
			_IsAborted = false;
			_ElementsCache = new Hashtable();
			_ExternalResolver = externalResolver;
			bool useExternalResolver = _ExternalResolver != null;
			// Read after _ExternalResolver is set so the lazy Resolver getter can pick up the
			// external resolver on first use. Once created, _Resolver is kept for later runs, so a
			// later external resolver is not used.
			ISourceTreeResolver resolver = this.Resolver;
            result.SetResolver(resolver);
            if (!useExternalResolver)
				resolver.BeginResolve();
			if (useProjectCache)
			{
				this.SyncProjectSymbols();
				DisableProjectSymbolsSync();
			}
			try
			{
				Resolve(result, scope, ElementsCache, useProjectCache);
			}
			finally
			{
				if (!useExternalResolver)
					resolver.EndResolve();
				if (useProjectCache)
					this.EnableProjectSymbolsSync();
				_ElementsCache = null;
				_ExternalResolver = null;
			}
			// Read after cleanup, so the result reflects whether StopResolving was called during
			// the walk.
			result.CalculationWasAborted = _IsAborted;
			return result;
		}
		public IElement GetDeclaration(IElement element) 
		{
			if (element == null)
				return null;
			// Uses the current run's memo; outside a run with a cached result set, a throwaway
			// hashtable is used for this one lookup.
			Hashtable cache = ElementsCache;
			if (cache == null && _ResolvedResultCache != null)
				cache = new Hashtable();
			return GetResolvedElement(element, cache);
		}
		public IElement GetLocalDeclaration(IElement element) 
		{
			if (element == null)
				return null;
			IElement result;
			// Uses ElementsCache, which is non-null only while a Resolve call is running.
			if (GetResolvedLocal(element, ElementsCache, out result))
				return result;
			return null;
		}
		public IElement GetFieldDeclaration(IElement element)
		{
			if (element == null)
				return null;
			IElement result;
			if (GetResolvedField(element, ElementsCache, out result))
				return result;
			return null;
		}
		public bool IsLocalDeclaration(IElement element)
		{
			return GetLocalDeclaration(element) != null;
		}

		public bool IsFieldDeclaration(IElement element)
		{
			return GetFieldDeclaration(element) != null;
		}

		public bool IsLocalOrFieldDeclaration(IElement element)
		{
			// The field lookup runs only when no local declaration is found.
			return (IsLocalDeclaration(element) || IsFieldDeclaration(element));
		}
		// Properties
		public IElementFilter Filter
		{
			get { return _Filter; }
			set { _Filter = value; }
		}
		/// <summary>
		/// Built on first read. Assigning ResolvedResultCache replaces it with that result's
		/// resolver; if that resolver is null, the next read builds a new one.
		/// </summary>
		public ISourceTreeResolver Resolver
		{
			get 
			{
				if (_Resolver == null)
					_Resolver = CreateResolver();
				return _Resolver; 
			}
		}
		public Hashtable ElementsCache
		{
			get { return _ElementsCache; }
		}
		public ScopeReferencesFlags Flags
		{
			get { return _Flags; }
			set { _Flags = value; }
		}
		/// <summary>
		/// A non-null value switches all later lookups to its maps and adopts its resolver; null
		/// keeps the current resolver.
		/// </summary>
		public ScopeResolveResult ResolvedResultCache
		{
			get { return _ResolvedResultCache; }
			set 
			{
				_ResolvedResultCache = value; 
				if (_ResolvedResultCache != null)
					_Resolver = _ResolvedResultCache.Resolver;
			}
		}
	}
	/// <summary>
	/// Holds the reference–declaration pairs from one resolution run over Scope, plus lazily
	/// computed lookups over them.
	/// </summary>
	public class ScopeResolveResult
	{
		bool _CalculationWasAborted;
		IElement _Scope;
		/// <summary>
		/// Used as a set, with each declaration as its own key and value, so each declaration
		/// appears once.
		/// </summary>
		Hashtable _Declarations;
		ResolvedReferenceCollection _References;
		/// <summary>
		/// Both maps are null until first requested and again after any add; they are rebuilt
		/// together from _References.
		/// </summary>
		ReferenceDeclarationMapping _ReferenceDeclarationMapping;
		DeclarationReferencesMapping _DeclarationReferencesMapping;
		ISourceTreeResolver _Resolver;
		/// <summary>
		/// Memo of SourceModelUtils.IsEventHandler per method, false results included.
		/// </summary>
		Dictionary<IMethodElement, bool> _EventHandlersCache;
		bool? _ContainsSingleType = null;
		/// <summary>
		/// Elements under Scope, listed once on the first GetElementEnumerator call for Scope and
		/// reused after that.
		/// </summary>
		List<IElement> _ElementsInScope = null;

        public ScopeResolveResult() : this(null)
        {
        }
        public ScopeResolveResult(IElement scope)
        {
            _Scope = scope;
            _Declarations = new Hashtable();
            _References = new ResolvedReferenceCollection();
        }
		/// <summary>
		/// An activated generic maps to its template; any other element maps to itself.
		/// </summary>
		IElement GetGenericTemplate(IElement element)
		{
			if (element == null)
				return null;

			IGenericElement genericElement = element as IGenericElement;
			if ((genericElement != null) && genericElement.IsActivatedGeneric)
				return genericElement.GenericTemplate;

			return element;
		}
		/// <summary>
		/// Rebuilds both maps from scratch. In the reference map, a later pair for the same
		/// reference overwrites an earlier one. In the declaration map, references are appended,
		/// and for an activated generic they are also listed under its template, so a template's
		/// references include those made through its activated forms.
		/// </summary>
		void UpdateMapping()
		{
			_ReferenceDeclarationMapping = new ReferenceDeclarationMapping();
			_DeclarationReferencesMapping = new DeclarationReferencesMapping();
			if (_References == null)
				return;

			for (int i = 0, count = _References.Count; i < count; i++)
			{
				ResolvedReference reference = _References[i];
				if (reference != null)
				{
					_ReferenceDeclarationMapping.Add(reference.Reference, reference.Declaration);
					_DeclarationReferencesMapping.Add(reference.Declaration, reference.Reference);
					IElement genericTemplate = GetGenericTemplate(reference.Declaration);
					if (genericTemplate != null && genericTemplate != reference.Declaration)
						_DeclarationReferencesMapping.Add(genericTemplate, reference.Reference);
				}
			}
		}
		/// <summary>
		/// Counts non-nested types and returns false at the second one. A null scope or a scope
		/// with no types counts as single.
		/// </summary>
		bool CheckContainsSingleType(IElement scope)
		{
			if (scope == null)
				return true;

			int typesCount = 0;
			IEnumerable<IElement> elements = SourceModelUtils.GetElementEnumerator(scope, new ElementTypeFilter(typeof(ITypeElement)));
			foreach (IElement element in elements)
			{
				ITypeElement typeElement = element as ITypeElement;
				if (typeElement == null || typeElement.IsNestedType)
					continue;
				typesCount++;
				if (typesCount > 1)
					return false;
			}
			return true;
		}
        internal void SetResolver(ISourceTreeResolver resolver)
        {
            // A null resolver leaves the current one in place.
            if (resolver == null)
                return;
            _Resolver = resolver;
        }
		public void AddDeclaration(IElement declaration)
		{
            if (declaration == null)
                return;
            // A duplicate declaration changes nothing; a new one discards both maps so they are
            // rebuilt on next request.
            if (_Declarations.ContainsKey(declaration))
                return;
			_Declarations.Add(declaration, declaration);
			_DeclarationReferencesMapping = null;
            _ReferenceDeclarationMapping = null;
		}
        public void AddReference(ResolvedReference reference)
        {
            if (reference == null)
                return;
            // Duplicate references are kept, and the maps are discarded so they are rebuilt.
            _References.Add(reference);
            _DeclarationReferencesMapping = null;
            _ReferenceDeclarationMapping = null;
        }
		public ReferenceDeclarationMapping GetReferenceDeclarationMapping()
		{
			if (_ReferenceDeclarationMapping == null)
				UpdateMapping();
			return _ReferenceDeclarationMapping;
		}
		public DeclarationReferencesMapping GetDeclarationReferencesMapping()
		{
			if (_DeclarationReferencesMapping == null)
				UpdateMapping();
			return _DeclarationReferencesMapping;
		}
		public ScopeResolveResult ApplyFilter(IElementFilter filter)
		{
			// The new result has no scope and no resolver; it holds only the references that pass
			// the filter, with their declarations.
			ScopeResolveResult scopeResult = new ScopeResolveResult();
			ResolvedReferenceCollection resolvedReferences = _References.Filter(filter);
			foreach (ResolvedReference reference in resolvedReferences)
			{
				scopeResult.AddDeclaration(reference.Declaration);
				scopeResult.AddReference(reference);
			}
			return scopeResult;
		}

		public bool IsEventHandler(IMethodElement method)
		{
			if (method == null)
				return false;

			if (_EventHandlersCache == null)
				_EventHandlersCache = new Dictionary<IMethodElement, bool>();

			bool result;
			if (_EventHandlersCache.TryGetValue(method, out result))
				return result;

			result = SourceModelUtils.IsEventHandler(method);
			_EventHandlersCache.Add(method, result);

			return result;
		}

		private List<IElement> GetElementsInScope(IElement scope)
		{
			List<IElement> list = new List<IElement>();

			if (scope == null)
				return list;

			IEnumerable<IElement> elements = SourceModelUtils.GetElementEnumerator(scope, null);
			if (elements == null)
				return list;

			foreach (IElement element in elements)
				list.Add(element);

			return list;
		}
		/// <summary>
		/// For this result's own Scope the element list is built once and filtered on each call, so
		/// later calls see the same list. Other scopes enumerate from SourceModelUtils each time.
		/// Enumeration is deferred until iterated.
		/// </summary>
		public IEnumerable<IElement> GetElementEnumerator(IElement scope, IElementFilter filter)
		{
			if (scope != null && scope == Scope)
			{
				if (_ElementsInScope == null)
					_ElementsInScope = GetElementsInScope(scope);

				foreach (IElement element in _ElementsInScope)
				{
					if (filter != null && !filter.Apply(element))
						continue;

					yield return element;
				}
			}
			else
			{
				IEnumerable<IElement> elements = SourceModelUtils.GetElementEnumerator(scope, filter);
				foreach (IElement element in elements)
					yield return element;
			}
		}
		public bool CalculationWasAborted
		{
			get { return _CalculationWasAborted; }
			internal set { _CalculationWasAborted = value; }
		}
		/// <summary>
		/// Returns a fresh array on each read, in hashtable order rather than insertion order.
		/// </summary>
		public IElement[] Declarations 
		{
            get
            {
                IElement[] result = new IElement[_Declarations.Keys.Count];
                _Declarations.Keys.CopyTo(result, 0);
                return result;
            }
		}
		public ResolvedReferenceCollection References 
		{
            get { return _References; }
		}
		public IElement Scope
		{
			get { return _Scope; }
		}

		public bool ContainsSingleType
		{
			get
			{
				if (!_ContainsSingleType.HasValue)
					_ContainsSingleType = CheckContainsSingleType(Scope);

				return _ContainsSingleType.Value;
			}
		}
        public ISourceTreeResolver Resolver
        {
            get { return _Resolver; }
        }
	}
	/// <summary>
	/// Hashtable wrapper implementing non-generic IDictionary; each subclass defines how Add stores
	/// values. SetValue drops null keys instead of throwing.
	/// </summary>
	public abstract class MappingBase : IDictionary
	{
		Hashtable _Mapping;
		public MappingBase()
		{
			_Mapping = new Hashtable();
		}
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		protected object GetValue(object key)
		{
			return _Mapping[key];
		}
		protected void SetValue(object key, object value)
		{
            if (key == null)
                return;
			_Mapping[key] = value;
		}
		public abstract void Add(IElement key, IElement value);
        public void Remove(IElement key)
        {
            _Mapping.Remove(key);
        }
        public bool Contains(IElement key)
        {
            return _Mapping.Contains(key);
        }
		public IDictionaryEnumerator GetEnumerator()
		{
			return _Mapping.GetEnumerator();
		}
		public void Clear()
		{
			_Mapping.Clear();
		}
        public void CopyTo(Array array, int index)
        {
            _Mapping.CopyTo(array, index);
        }
		// IDictionary
		void IDictionary.Add(object key, object value)
		{
            // Keys and values are cast to IElement, so a value of another type throws
            // InvalidCastException.
            Add((IElement)key, (IElement)value);
		}
		void IDictionary.Remove(object key)
		{
			this.Remove((IElement)key);
		}
		bool IDictionary.Contains(object key)
		{
            return Contains((IElement)key);
		}
		object IDictionary.this[object key]
		{
			get { return GetValue(key); }
			set { SetValue(key, value); }
		}

		// ICollection
		public int Count
		{
			get { return _Mapping.Count; }
		}
		public ICollection Values
		{
			get { return _Mapping.Values; }
		}
        public ICollection Keys
        {
            get { return _Mapping.Keys; }
        }
		public bool IsReadOnly
		{
			get { return _Mapping.IsReadOnly; }
		}
		public bool IsFixedSize
		{
			get { return _Mapping.IsFixedSize; }
		}
        public bool IsSynchronized
        {
            get { return _Mapping.IsSynchronized; }
        }
        public object SyncRoot
        {
            get { return _Mapping.SyncRoot; }
        }
	}
	/// <summary>
	/// One declaration per reference; Add overwrites any earlier value for the key.
	/// </summary>
	public class ReferenceDeclarationMapping : MappingBase
	{
		public ReferenceDeclarationMapping()
		{
		}

		public override void Add(IElement key, IElement value)
		{
            if (key == null)
                return;
			this[key] = value;
		}

        public IElement this[IElement key]
        {
            get { return (IElement)GetValue(key); }
            set { SetValue(key, value); }
        }
	}
	/// <summary>
	/// List of references per declaration. Add appends, keeping duplicates, and a null value still
	/// creates an empty list for the key.
	/// </summary>
	public class DeclarationReferencesMapping : MappingBase
	{
		public DeclarationReferencesMapping()
		{
		}

        public override void Add(IElement key, IElement value)
        {
            if (key == null)
                return;
            IElementCollection list = this[key];
            if (list == null)
            {
                list = new IElementCollection();
                this[key] = list;
            }
            if (value != null)
                list.Add(value);
        }
        public IElementCollection this[IElement key]
        {
            get { return (IElementCollection)GetValue(key); }
            set { SetValue(key, value); }
        }
	}
}
