/*
 * Carries one code issue check: the provider and the element scope to examine go in, and checkers
 * report issues back through the AddIssue, AddWarning, AddError, AddHint, AddSmell and AddDeadCode
 * overloads, all of which end in AddIssue(CodeIssue) and append to a lazily created list.
 * ResolveScope resolves references in the scope once and caches the result, and
 * GetScopeDeclarationReferenceMapping builds and caches a declaration-to-references map from it.
 * SetValues and ClearValues reset every cached field, so one instance can be reused for another
 * provider and scope without carrying over issues or resolution results.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;

using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
	public class CheckCodeIssuesEventArgs : EventArgs {
		IElement _Scope;
		CodeIssueProvider _Provider;
		List<CodeIssue> _Issues;
		ScopeResolveResult _ResolvedScope;
		Dictionary<IElement, List<IElement>> _ScopeMapping;

		public CheckCodeIssuesEventArgs(CodeIssueProvider provider, IElement scope)
			: base() {
			SetValues(provider, scope);
		}

		/// <summary>
		/// Groups the resolved references by their declaration, keeping each declaration's
		/// references in collection order, and skips references whose Declaration is null. Returns
		/// null when there is no result or no reference collection. For example, references r1 and
		/// r2 to declaration d1 and r3 to d2 give {d1: [r1, r2], d2: [r3]}.
		/// </summary>
		Dictionary<IElement, List<IElement>> GetScopeDeclarationReferenceMapping(ScopeResolveResult resolved) {
			if (resolved == null)
				return null;
			ResolvedReferenceCollection references = resolved.References;
			if (references == null)
				return null;
		   var result = new Dictionary<IElement, List<IElement>>();
			int count = references.Count;
			for (int i = 0; i < count; i++) {
				ResolvedReference resolvedReference = references[i];
				IElement declaration = resolvedReference.Declaration;
				if (declaration != null) {
					List<IElement> refList = null;
					if (!result.ContainsKey(declaration)) {
						refList = new List<IElement>();
						result.Add(declaration, refList);
					}
					else
						refList = result[declaration];
					refList.Add(resolvedReference.Reference);
				}
			}
			return result;
		}

		/// <summary>
		/// Created on first use so Issues never yields null; ClearIssues and SetValues drop the
		/// list by setting the field back to null.
		/// </summary>
		List<CodeIssue> IssuesList {
			get {
				if (_Issues == null)
					_Issues = new List<CodeIssue>();
				return _Issues;
			}
		}
		/// <summary>
		/// The cached resolution and mapping belong to the previous scope, so they are cleared here
		/// and rebuilt for the new scope on demand.
		/// </summary>
		internal void SetValues(CodeIssueProvider provider, IElement scope) {
			_Issues = null;
			_Provider = provider;
			_Scope = scope;
			_ResolvedScope = null;
			_ScopeMapping = null;
		}
		internal void ClearValues() {
			_Issues = null;
			_Provider = null;
			_Scope = null;
			_ResolvedScope = null;
			_ScopeMapping = null;
		}
		/// <summary>
		/// A resolution given here is returned by ResolveScope as is, without resolving; passing
		/// null makes the next ResolveScope call resolve again.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetResolvedScope(ScopeResolveResult resolvedScope) {
			_ResolvedScope = resolvedScope;
		}
		public void AddIssue(CodeIssue issue) {
			if (issue != null)
				IssuesList.Add(issue);
		}
		public void AddIssue(CodeIssueType issueType, SourceRange range) {
			string message = string.Empty;
			object data = null;
			AddIssue(issueType, range, message, data);
		}
		public void AddIssue(CodeIssueType issueType, SourceRange range, string message) {
			object data = null;
			AddIssue(issueType, range, message, data);
		}
		public void AddIssue(CodeIssueType issueType, SourceRange range, string message, object data) {
			SourceRange highlightRange = SourceRange.Empty;
			AddIssue(issueType, range, highlightRange, message, data);
		}
		/// <summary>
		/// Every typed overload ends here; the issue is built with the Provider value current at
		/// the time of the call.
		/// </summary>
		public void AddIssue(CodeIssueType issueType, SourceRange range, SourceRange highlightRange, string message, object data) {
			CodeIssue issue = new CodeIssue(Provider, range, highlightRange, issueType, message, data);
			AddIssue(issue);
		}
		public void AddWarning(SourceRange range, string message) {
			object data = null;
			AddWarning(range, message, data);
		}
		public void AddWarning(SourceRange range, string message, object data) {
			AddIssue(CodeIssueType.Warning, range, message, data);
		}
		public void AddError(SourceRange range, string message) {
			object data = null;
			AddError(range, message, data);
		}
		public void AddError(SourceRange range, string message, object data) {
			AddIssue(CodeIssueType.Error, range, message, data);
		}
		public void AddHint(SourceRange range, string message) {
			object data = null;
			AddHint(range, message, data);
		}
		public void AddHint(SourceRange range, string message, object data) {
			AddIssue(CodeIssueType.Hint, range, message, data);
		}
		public void AddHint(SourceRange range, SourceRange highlightRange, string message, object data) {
			AddIssue(CodeIssueType.Hint, range, highlightRange, message, data);
		}
		public void AddSmell(SourceRange range, string message, double score) {
			object data = null;
			AddSmell(range, message, data, score);
		}
		public void AddSmell(SourceRange range, string message, object data, double score) {
			CodeSmell codeSmell = new CodeSmell(Provider, range, message, data, score);
			AddIssue(codeSmell);
		}
		public void AddDeadCode(SourceRange range, string message) {
			object data = null;
			AddDeadCode(range, message, data);
		}
		public void AddDeadCode(SourceRange range, string message, object data) {
			AddIssue(CodeIssueType.DeadCode, range, message, data);
		}
		public void ClearIssues() {
			_Issues = null;
		}
		/// <summary>
		/// A SourceFile scope is replaced by its proxy before resolution; any other scope is
		/// resolved as is.
		/// </summary>
		IElement GetScopeToResolve() {
			var scopeAsSourceFile = Scope as SourceFile;
			if (scopeAsSourceFile != null)
				return scopeAsSourceFile.GetSourceFileProxy();
			return Scope;
		}
		/// <summary>
		/// Resolution runs recursively over the scope and is cached; if the resolver returns null,
		/// nothing is cached and the next call resolves again.
		/// </summary>
		public ScopeResolveResult ResolveScope() {
			if (_ResolvedScope == null) {
				DeclarationReferenceFilter filter = new DeclarationReferenceFilter();
				ScopeReferencesFlags flags = ScopeReferencesFlags.Recursive;
				ScopeReferencesResolver resolver = new ScopeReferencesResolver(filter, flags);
				IElement scopeToResolve = GetScopeToResolve();
				_ResolvedScope = resolver.Resolve(scopeToResolve, true);
			}
			return _ResolvedScope;
		}
		/// <summary>
		/// Returns null when resolution gives no result or no reference collection; a null result
		/// is not cached, so later calls try again.
		/// </summary>
		public Dictionary<IElement, List<IElement>> GetScopeDeclarationReferenceMapping() {
			if (_ScopeMapping == null) {
				ScopeResolveResult resolved = ResolveScope();
				if (resolved != null)
					_ScopeMapping = GetScopeDeclarationReferenceMapping(resolved);
			}
			return _ScopeMapping;
		}
		public IElement GetDeclaration(IElement element) {
			if (element == null)
				return null;
			return element.GetDeclaration(false);
		}
		/// <summary>
		/// A null element counts as not suppressed.
		/// </summary>
		public bool IsSuppressed(IElement element) {
			if (element == null)
				return false;
			return SolriNex.Issues.IsSuppressed(Provider, element);
		}
		public IEnumerable<IElement> GetEnumerable(IElement element) {
			return GetEnumerable(element, null);
		}
		public IEnumerable<IElement> GetEnumerable(IElement element, IElementFilter filter) {
			return SourceModelUtils.GetElementEnumerator(element, filter);
		}
		public LanguageElement ConvertToLanguageElement(IElement element) {
			if (element == null)
				return null;
			return element.ToLanguageElement();
		}
		public IElement Scope {
			get { return _Scope; }
		}
		public IEnumerable<CodeIssue> Issues {
			get { return IssuesList; }
		}
		public CodeIssueProvider Provider {
			get { return _Provider; }
			set { _Provider = value; }
		}
	}
}
