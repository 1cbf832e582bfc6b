/*
 * Searches a set of scopes (solution, project, source file, type or namespace, member, or any
 * element) for references to one declaration, leaving the match test to the abstract CheckElement.
 * Search brackets the work with start, stop and progress events and project-symbol syncing, then
 * PerformFar resets the per-search instance fields, maps the declaration into the snapshot
 * structure, swaps in its prototype if one is found, and dispatches every prepared scope through
 * SearchInScope by kind. For projects, disk files are first narrowed by name patterns built from
 * the declaration, and inside each narrowed file only elements whose ranges cover a candidate line
 * are descended into. Found elements are collected once per location, and the walk stops when the
 * requested count is reached or the viewer aborts. SimpleSearcher supplies a CheckElement that
 * resolves expression references and compares their declarations.
 */
using System;
using System.Collections.Generic;

using System.Collections;

using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Common.Processing;




namespace DevExpress.SolriNex.StructuralParser {
    /// <summary>
    /// Every per-search value lives in the private fields below, so a search's state is shared
    /// across all the recursive Search* helpers and is reset at the start and end of PerformFar.
    /// </summary>
    public abstract class SearcherBase : ISearcher, IElementVisitor {
        public SearcherBase(ISourceTreeResolver resolver) {
			_Resolver = resolver; 
		}
		protected abstract bool CheckElement(IElement element, IElement declaration);
		public abstract bool Supports(IElement declaration) ;

        #region private variables
        private ISourceTreeResolver _Resolver;
		/// <summary>
		/// Output of the current search; created in PerformFar and set to null in its finally block
		/// after the result has been returned.
		/// </summary>
		private IElementCollection _References;
		/// <summary>
		/// Maximum number of references to collect; 0 means no limit, because CollectReference only
		/// stops when this is greater than zero.
		/// </summary>
		private int _ReferencesCount;
		/// <summary>
		/// Set once the limit is hit or the viewer aborts; every search loop checks it after each
		/// item and breaks out.
		/// </summary>
		private bool _Stop;
		/// <summary>
		/// Keys are "[path: ...][range: ...]" strings of references already collected, used to drop
		/// a second hit at the same spot.
		/// </summary>
		private Hashtable _ReferenceRanges;
        private IElement _Declaration;
        private bool _CheckOverriden = true;
        /// <summary>
        /// Candidate line numbers inside _File, kept sorted ascending by AssignFilterSettings so
        /// FilterScopeByLines can stop scanning early.
        /// </summary>
        private int[] _Lines;
        private SourceFile _File;
        private bool _UseProjectCache = true;
        private bool _UseFilters = true;
        private bool _CheckReferenceLocation = true;
        private IProjectElement _ActiveProject;
        /// <summary>
        /// Cache of project to FilteredSourceFile[] for the current search, so each project's disk
        /// files are filtered at most once when a non-empty result comes back.
        /// </summary>
        private Hashtable _ProjectsFilteredFiles;
        /// <summary>
        /// _TotalCount is the sum of the filtered file counts and _ProcessedCount the number of
        /// source files handled; both only feed progress reports to the viewer.
        /// </summary>
        private int _TotalCount;
        private int _ProcessedCount;
        private bool _UsesExternalResolver;
        private IProcessingViewer _Viewer;
        #endregion

        #region filter settings
        /// <summary>
        /// Sorting in place matters: FilterScopeByLines breaks out of its line scan as soon as a
        /// line passes the end of a range, which is only correct for ascending lines.
        /// </summary>
        private void AssignFilterSettings(FilteredSourceFile file) {
            if (file == null) return;
            int[] lines = file.Lines;
            Array.Sort(lines);
            _Lines = lines;
            _File = file.File;
        }
        
        /// <summary>
        /// Called after each file or member so the line filter of one file never leaks into the
        /// next scope searched.
        /// </summary>
        private void ClearFilterSettings() {
            _File = null;
            _Lines = null;
        }
        
        
        /// <summary>
        /// Sets up a line filter for a file or member scope when none is active yet; type and
        /// namespace scopes are left unfiltered because they may span several files.
        /// </summary>
        private void AssignFilterSettingsIfNeeded(IElement scope) {
            if (scope == null) return;
            if (!UseFilters) return;
            IProjectElement project = scope.Project;
            if (project == null) return;
            // Records the scope's project as active when none is set, so FilterDiskFiles below
            // works against that project.
            if (_ActiveProject == null) _ActiveProject = project;
            if (_File != null || ElementFilters.IsTypeOrNamespace(scope)) return;
            SourceFile file = scope as SourceFile;
            // A member is filtered by its first file only.
            if (file == null && ElementFilters.IsMember(scope))
                file = scope.FirstFile as SourceFile;
            if (file == null) return;
            // Filtered entries are compared by their proxy file, so the scope file is converted to
            // its proxy before the lookup.
            file = file.GetSourceFileProxy();
            FilteredSourceFile[] filteredFiles = FilterDiskFiles(_ActiveProject) ;
            if (filteredFiles == null) return;
            
            FilteredSourceFile filteredFile = 
                Array.Find(filteredFiles, delegate(FilteredSourceFile f){ return f != null && f.File == file; });
            AssignFilterSettings(filteredFile);
        }
        #endregion


        #region SearchInElements
        private void SearchInElements(IEnumerable<IElement> list) {
            if (list == null) return;
            foreach (IElement element in list) {
                SearchInElement(element);
                if (_Stop) break;
            }
        }
        #endregion
        
        #region SearchInScopes
        private void SearchInScopes(IEnumerable<IElement> list) {
            if (list == null) return;
            foreach (IElement element in list) {
                SearchInScope(element);
                if (_Stop) break;
            }
        }
        #endregion
        
        #region SearchInAttributeList
        private void SearchInAttributeList(IAttributeElementCollection list) {
            if (list == null) return;
            for (int i = 0; i < list.Count; i++) {
                SearchInElement(list[i]);
                if (_Stop) return;
            }
        }
        #endregion

        #region SearchInElement        
        #region filter by lines
        /// <summary>
        /// Type parameters are never narrowed by lines, and neither is anything else when
        /// UseFilters is off.
        /// </summary>
        private bool CanFilterScopeByLines(IElement scope) {
            if (scope == null) return false;
            if (!UseFilters) return false;
            if (scope is ITypeParameter) return false;
            return true;
        }
        
        /// <summary>
        /// Yields every position in files whose proxy equals the filter file; a partial element can
        /// list the same file more than once, so several positions are possible.
        /// </summary>
        private IEnumerable<int> GetFileIndexes(ISourceFileCollection files, SourceFile file) {
            if (files == null || file == null) yield break;
            
            for(int i = 0, count = files.Count; i < count; i++) {
                SourceFile scopeFile = files[i] as SourceFile;
                if (scopeFile == null) continue;
                SourceFile scopeFileProxy = scopeFile.GetSourceFileProxy();
                if (scopeFileProxy == file) 
                    yield return i;
            }
        }
        
        /// <summary>
        /// Decides whether an element is descended into. With no candidate lines the caller's value
        /// (true) is kept; otherwise the element is searched only if one of its ranges in _File
        /// contains a candidate line. Elements without files, ranges or with empty range bounds are
        /// always searched.
        /// </summary>
        private void FilterScopeByLines(IElement scope, ref bool searchInElement) {
            if (!CanFilterScopeByLines(scope)) {
                searchInElement = true;
                return;
            }
            
            if (_Lines == null || _Lines.Length == 0) return;
            searchInElement = false;
            ISourceFileCollection scopeFiles = scope.Files;
            if (scopeFiles == null || scopeFiles.Count == 0) {
                searchInElement = true;
                return;
            }
                
            
            // GetFileIndexes is a lazy iterator and is never null; if _File is not among the
            // scope's files it yields nothing and searchInElement stays false.
            IEnumerable<int> indices = GetFileIndexes(scopeFiles, _File);
            if (indices == null) return;
            
            ITextRangeCollection ranges = scope.Ranges;
            if (ranges == null || ranges.Count == 0) {
                searchInElement = true;
                return;
            }
            foreach (int index in indices) {
                // Picks the range at the same position as the matching file in scope.Files.
                TextRange range = ranges[index];
                if (range.Start.IsEmpty || range.End.IsEmpty) {
                    searchInElement = true;
                    return;
                }
                int startLine = range.Start.Line;
                int endLine = range.End.Line;
                for (int j = 0; j < _Lines.Length; j++) {
                    int line = _Lines[j];
                    if (line > endLine) break;
                    if (line >= startLine && line <= endLine) {
                        searchInElement = true ;
                        break;
                    }
                }
            }
        }
        #endregion

        #region search in ...
        /// <summary>
        /// Filters every project before searching any, so _TotalCount already covers the whole
        /// solution when the first progress report goes to the viewer.
        /// </summary>
        private void SearchInSolutionElement(ISolutionElement solution) {
            if (solution == null) return;
            IProjectElementCollection projects = solution.Projects;
            foreach (IProjectElement project in projects) {
                FilterDiskFiles(project);
            }
            foreach (IProjectElement project in projects) {
                SearchInProjectElement(project);
                if (_Stop) break;
            }
            
        }
        
        /// <summary>
        /// The active project is set only for the duration of this project's disk-file search and
        /// cleared even if the search throws.
        /// </summary>
        private void SearchInProjectElement(IProjectElement project) {
            _ActiveProject = project;
            try {
                SearchInDiskFiles(_ActiveProject);
            }
            finally {
                _ActiveProject = null;
            }
        }
        
        /// <summary>
        /// Searches a file's cached snapshot elements, but only when a filter file is set, either
        /// beforehand by SearchInFilteredFile or here by AssignFilterSettingsIfNeeded; the filter
        /// file, not the scope argument, is what gets searched.
        /// </summary>
        private void SearchInSourceFile(ISourceFile scope) {
            AssignFilterSettingsIfNeeded(scope);
            IProjectElement project = _ActiveProject;
            SourceFile File = _File;
            if (File == null) return;
            // The file is locked and flagged as being handled by a thread for the whole walk of
            // its snapshot; the finally block resets the flag and the line filter.
            lock (File) {
                File.IsThreadHandling = true;
                try {
                    // Without a ProjectSourceModelCache nothing in the file is searched.
                    ProjectSourceModelCache cache = project.SourceModel as ProjectSourceModelCache;
                    if (cache != null) {
                        IEnumerable<IElement> snapshot = cache.GetFileSnapshot(((BaseElement)File).Name);
                        SearchInElements(snapshot);
                    }
                }
                finally {
                    File.IsThreadHandling = false;
                    ClearFilterSettings();
                }
            }
        }

        #region SearchInElement
        /// <summary>
        /// An empty range yields null, and a null location counts as already collected in
        /// IsReferenceCollected.
        /// </summary>
        private string GetLocationString(string path, SourceRange range) {
            if (range.IsEmpty) return null;
            if (path == null) path = string.Empty;
            return string.Format("[path: {0}][range: {1}]", path, range);
        }
        
        /// <summary>
        /// Visits one element: checks it against the declaration, then recurses into its children
        /// and into a query's translation. Elements filtered out by lines still have their
        /// attribute lists checked, since attributes may sit outside the lines recorded for the
        /// element.
        /// </summary>
        private void SearchInElement(IElement element) {
            bool hasActiveProject = false;
            // The flag is true when this call borrowed the element's project as the active one, so
            // only that call clears it again in the finally block.
            if (_ActiveProject == null) {
                hasActiveProject = true;
                IProjectElement project = element.Project;
                _ActiveProject = project;
            }

            try {
                bool searchInElement = true;
                this.FilterScopeByLines(element, ref searchInElement);
                if (!searchInElement && element is IHasAttributes)
                    this.SearchInAttributeList(((IHasAttributes)element).Attributes);
                if (searchInElement) {
                    if (CheckElement(element, _Declaration)) {
                        bool stop = AddFoundReference(element);
                        // Reaching the reference limit returns at once without visiting children;
                        // the finally block still restores the active project.
                        if (stop) return;
                    }
                    this.SearchInChildren(element);
                    if (!_Stop)
                        this.SearchInQueryTranslation(element);
                }
            }
            finally {
                if (hasActiveProject)
                    _ActiveProject = null;
            }
        }
        
        
        /// <summary>
        /// With CheckReferenceLocation off, every match is collected without a location, so
        /// duplicates are not filtered.
        /// </summary>
        private bool AddFoundReference(IElement element) {
            if (CheckReferenceLocation)
                return AddFoundReferenceWithLocationCheck(element);
            else 
                return CollectReference(element, null);
        }

        /// <summary>
        /// Builds the location from the first name range and first file; an element with an empty
        /// first name range gets a null location and is therefore not collected.
        /// </summary>
        private bool AddFoundReferenceWithLocationCheck(IElement element) {
            ITextRangeCollection ranges = element.NameRanges;
            TextRange range = ranges.Count > 0 ? ranges[0] : TextRange.Empty;
            ISourceFileCollection files = element.Files;
            SourceFile file = files.Count > 0 ? files[0] as SourceFile : null;
            string path = file != null ? file.FilePath : null;
            string location = GetLocationString(path, range);
            return !IsReferenceCollected(location) && CollectReference(element, location);
        }
        
        /// <summary>
        /// Records the location, adds the element, raises ReferenceFound and reports whether the
        /// limit is reached. Example: with a count of 3, the third added reference sets _Stop and
        /// returns true.
        /// </summary>
        private bool CollectReference(IElement element, string location) {
            if (!string.IsNullOrEmpty(location))
                _ReferenceRanges.Add(location, location);
            _References.Add(element);
            OnReferenceFound(element);
            if (_ReferencesCount > 0 && _ReferencesCount == _References.Count) {
                _Stop = true;
                return true;
            }
            return false;
        }

        /// <summary>
        /// A null or empty location returns true, so such elements are treated as already
        /// collected.
        /// </summary>
        private bool IsReferenceCollected(string location) {
            return string.IsNullOrEmpty(location) || _ReferenceRanges.ContainsKey(location);
        }
        #endregion

        /// <summary>
        /// Subclasses can cut off whole subtrees by returning false from CheckChildren.
        /// </summary>
        private void SearchInChildren(IElement element) {
            if (element == null) return;
            if (!CheckChildren(element)) return;
            IEnumerable<IElement> children = element.AllChildren;
            if (children == null) return;
            foreach (IElement child in children) {
                SearchInElement(child);
                if (_Stop) break;
            }
        }
        
        /// <summary>
        /// A query expression's translation is searched as a separate element tree.
        /// </summary>
        private void SearchInQueryTranslation(IElement element) {
            IQueryExpression query = element as IQueryExpression;
            if (query == null || query.Translation == null) return;
            SearchInElement(query.Translation);
        }
        
        /// <summary>
        /// A type or namespace may be spread over several files; each file is searched in turn
        /// through SearchInSourceFile.
        /// </summary>
        private void SearchInPartialElement(IElement scope) {
            if (scope == null || scope.Files == null)  return;
            foreach (ISourceFile file in scope.Files) {
                SearchInSourceFile(file);
                if (_Stop) break;
            }
        }
        
        /// <summary>
        /// The line filter for the member's file is set before the walk and cleared after it.
        /// </summary>
        private void SearchInMember(IElement scope) {
            if (scope == null) return;
            AssignFilterSettingsIfNeeded(scope);
            SearchInElement(scope);
            ClearFilterSettings();
        }
        
        /// <summary>
        /// Dispatches by scope kind, most general first. A source file without a project falls
        /// through to the later branches. Every scope, whatever its kind, is reported to
        /// OnItemProcessed, which counts only source files.
        /// </summary>
        private void SearchInScope(IElement scope) {
            if (scope is ISolutionElement) 
                SearchInSolutionElement((ISolutionElement)scope);
            else if (scope is IProjectElement) 
                SearchInProjectElement((IProjectElement)scope);
            else if (scope is ISourceFile && scope.Project != null) 
                SearchInSourceFile((ISourceFile)scope);
            else if (ElementFilters.IsTypeOrNamespace(scope)) 
                SearchInPartialElement(scope);
            else if (ElementFilters.IsMember(scope))
                SearchInMember(scope);
            else if (scope != null) 
                SearchInElement(scope);
            OnItemProcessed(scope);
        }
        #endregion
        #endregion
        
        #region filtering of the source files
        /// <summary>
        /// Returns the type name without a trailing "Attribute" so attribute usages written in
        /// short form are matched, e.g. "ObsoleteAttribute" gives "Obsolete"; without the suffix
        /// the array is empty. The case-insensitive test lowercases only for the comparison; the
        /// returned part keeps the original casing.
        /// </summary>
        private string[] GetAttributeNames(string name, bool isCaseSensitive) {
            List<string> names = new List<string>();
            string n = isCaseSensitive ? name : name.ToLower();
            string str = isCaseSensitive ? "Attribute" : "attribute"; 
            if (n.EndsWith(str)) {
                int index = name.Length - str.Length;
                names.Add(name.Substring(0, index));
            }
            return names.ToArray();
        }
        
        /// <summary>
        /// Reports the backing field name of an auto-implemented property: when the language
        /// service identifies the current declaration as VB, the name is the declaration name with
        /// a leading underscore, e.g. Count gives _Count. Every other case returns false with an
        /// empty name.
        /// </summary>
        protected bool CanAccessFieldForAutoImplementedProperty(IElement declaration, out string fieldName) {
            fieldName = string.Empty;
            if (declaration == null) return false;
            IPropertyElement property = declaration as IPropertyElement;
            if (property == null) return false;
            if (!property.IsAutoImplemented) return false;
            if (ParserServices.HasLanguageService) {
                string languageId = ParserServices.LanguageService.GetLanguageID(_Declaration);
                if (ParserLanguage.FromString(languageId)  == ParserLanguageID.Vb) {
                    fieldName = "_" + _Declaration.Name;
                    return true;
                }
            }
            return false;
        }
        
        /// <summary>
        /// Builds the text patterns that a file must contain to be worth parsing and asks the
        /// project for matching disk files. Only a non-empty result is cached and counted in
        /// _TotalCount; a null or empty result is recomputed on the next call.
        /// </summary>
        private FilteredSourceFile[] FilterDiskFiles(IProjectElement project) {
            FilteredSourceFile[] value = _ProjectsFilteredFiles[project] as FilteredSourceFile[];
            if (value != null) return value;
            string name = GetDeclarationName(_Declaration);
            if (name == null) return null;
            System.Collections.Specialized.StringCollection patterns = new System.Collections.Specialized.StringCollection();
			patterns.Add(name);
            string cleanName = SourceModelUtils.CleanUpName(name);
            // Adds the cleaned-up form of the name as a second pattern only when it differs.
            if (string.CompareOrdinal(name, cleanName) != 0) patterns.Add(cleanName);
            if (_Declaration is IMethodElement) {
                IMethodElement method = (IMethodElement)_Declaration;
                // For constructors the name is the type name from GetDeclarationName, so the
                // method's own name is added when it differs, together with two marker patterns
                // for calls through this and base.
                if (method.IsConstructor) {
                    if (method.Name != name) patterns.Add(method.Name);
		            patterns.Add("$this$");
                    patterns.Add("$base$");
                }
            }
            else if (_Declaration is ITypeElement) {
                string[] attrNames = GetAttributeNames(name, project.IsCaseSensitive(_Declaration));
                if (attrNames != null && attrNames.Length > 0)
                    patterns.AddRange(attrNames);
            }
            else {
                string fieldName;
                if (_Declaration is IPropertyElement && CanAccessFieldForAutoImplementedProperty(_Declaration, out fieldName))
                    patterns.Add(fieldName);
            }
            value = project.FilterDiskFiles(patterns);
            if (value != null && value.Length > 0) {
                AddToFilteredFiles(project, value);
                return value;
            }
            return null;
        }
        
        /// <summary>
        /// Hashtable.Add throws on a duplicate key; FilterDiskFiles only calls this after finding
        /// no cached entry for the project.
        /// </summary>
        private void AddToFilteredFiles(IProjectElement project, FilteredSourceFile[] files) {
            _ProjectsFilteredFiles.Add(project, files);
            _TotalCount += files.Length;
        }
        
        /// <summary>
        /// Each filtered file is searched with its candidate lines set; the loop ends as soon as
        /// the search is stopped.
        /// </summary>
        private void SearchInDiskFiles(IProjectElement project) {
            FilteredSourceFile[] filteredFiles = FilterDiskFiles(project);
            if (filteredFiles == null) return;
            int count = filteredFiles.Length;
            for (int i = 0; i < count; i++) {
                FilteredSourceFile filteredFile = filteredFiles[i];
                SearchInFilteredFile(filteredFile);
                if (_Stop) return;
            }
        }
        
        /// <summary>
        /// Sets the line filter first so that SearchInScope, reaching SearchInSourceFile, finds
        /// _File already set and keeps these lines.
        /// </summary>
        private void SearchInFilteredFile(FilteredSourceFile file) {
            if (file == null) return;
            AssignFilterSettings(file);
            SearchInScope(file.File);
        }
        #endregion
        
        #region source files caching
        /// <summary>
        /// A project scope releases itself; any other scope releases its owning project's disk
        /// files.
        /// </summary>
        private void ReleaseProjectFiles(IElement scope) {
            if (scope == null) return;
            IProjectElement project = (scope is IProjectElement) ? (IProjectElement)scope : scope.Project;
            if (project != null) project.ReleaseAllDiskFiles();
        }
        
        private void ReleaseSolutionFiles(IElement scope) {
            if (scope is ISolutionElement) {
                ISolutionElement solution = (ISolutionElement)scope;
                foreach (IElement project in solution.Projects)
                    ReleaseProjectFiles(project);
            }
            else 
                ReleaseProjectFiles(scope);
        }
        
        /// <summary>
        /// Runs after a search that used the project cache, for every original scope, including
        /// each project of a solution scope.
        /// </summary>
        private void ReleaseSolutionFiles(IElementCollection scopes) {
            if (scopes == null) return;
            for (int i = scopes.Count, j = 0; j < i; j++)
                ReleaseSolutionFiles(scopes[j]);
        }
        #endregion
        
        #region PrepareScope
        /// <summary>
        /// Constructors are named after their parent type. For CSS selectors the class selector
        /// name is used, falling back to the hash selector name when that is empty.
        /// </summary>
        private string GetDeclarationName(IElement declaration) {
            if (declaration == null) return null;
            string result = declaration.Name;
            if (declaration is IMethodElement && declaration.Parent != null) {
                IMethodElement method = (IMethodElement)declaration;
                if (method.IsConstructor)
                    result = method.Parent.Name;
            }
            if (declaration is ICssSelector) {
                result = LiteModelUtils.GetCssClassSelectorName((ICssSelector)declaration);
                if (string.IsNullOrEmpty(result))
                    result = LiteModelUtils.GetCssHashSelectorName((ICssSelector)declaration);
            }
            return result;
        }
        
        /// <summary>
        /// Falls back to the element itself when it has no counterpart in the snapshot structure.
        /// </summary>
        private IElement FindElementInSnapshotStructure(IElement element) {
            IElement result = LiteModelUtils.FindElementInSnapshotStructure(element);
            if (result != null) return result;
            return element;
        }
        
        /// <summary>
        /// Solution, project and file scopes pass through unchanged; other scopes are mapped into
        /// the snapshot structure only when the project cache is used.
        /// </summary>
        private IElement PrepareScope(IElement scope) {
            if (scope == null) return null;
            if (scope is ISourceFile || scope is IProjectElement || scope is ISolutionElement)
                return scope;
            if (!UseProjectCache)
				return scope;
            return FindElementInSnapshotStructure(scope);
        }
        #endregion
        
        #region PrepareScopes
        /// <summary>
        /// Lazy iterator: scopes are prepared one by one as SearchInScopes consumes them, and null
        /// results are dropped.
        /// </summary>
        private IEnumerable<IElement> PrepareScopes(IElementCollection scopes) {
            if (scopes == null || scopes.Count == 0) yield break;
            for (int i = 0, count = scopes.Count; i < count; i++)
			{
				IElement newScope = PrepareScope(scopes[i]);
				if (newScope != null)
					yield return newScope;
			}
        }
        #endregion
        
        #region FindStartDeclaration
        /// <summary>
        /// For methods and variables, looks for a prototype declaration so the search starts from
        /// it; null means the declaration is kept.
        /// </summary>
        private IElement FindStartDeclaration(IElement active) {
            if (active == null) return null;
            if (active is IMethodElement) {
                IMethodPrototypeElement result = Resolver.FindPrototype((IMethodElement)_Declaration);
                if (result != null) return result;
            }
            else if (active is IBaseVariable) {
                IFieldElement result = Resolver.FindPrototype((IBaseVariable)active);
                if (result != null) return result;
            }
            return null;
        }
        #endregion
        
        #region project symbols
        /// <summary>
        /// Search syncs project symbols once and then disables syncing until the search ends.
        /// </summary>
        private void SyncProjectSymbols() {
            SolutionElement solution = ParserServices.SourceModelService.ActiveSolution;
            if (solution != null) solution.SyncProjectSymbols();
        }
        
        private void DisableProjectSymbolsSync() {
            SolutionElement solution = ParserServices.SourceModelService.ActiveSolution;
            if (solution != null) solution.DisableProjectSymbolsSync();
        } 
        
        private void EnableProjectSymbolsSync() {
            SolutionElement solution = ParserServices.SourceModelService.ActiveSolution;
            if (solution != null) solution.EnableProjectSymbolsSync();
        }
        #endregion
        #region public interface ISearcher
        protected virtual bool CheckChildren(IElement declaration) {
            return true;
        }

        #region NamesMatch
        /// <summary>
        /// This overload always passes true for the overridden check, whatever CheckOverriden
        /// holds.
        /// </summary>
        protected virtual bool DeclarationsMatch(IElement first, IElement second) {
            return DeclarationsMatch(first, second, true);
        }
        
        protected virtual bool DeclarationsMatch(IElement first, IElement second, bool checkOverriden ) {
            return LiteModelUtils.DeclarationsMatch(Resolver, first, second, checkOverriden);
        }
        
        /// <summary>
        /// True as soon as the declaration matches any one prototype; null or empty arrays give
        /// false.
        /// </summary>
        protected virtual bool DeclarationsMatch(IElement declaration, IElement[] prototypes) {
            if (prototypes == null || prototypes.Length == 0) return false;
            for (int i = prototypes.Length, j = 0; j < i; j++)
                if (DeclarationsMatch(declaration, prototypes[j])) return true;
            return false;
        }

        /// <summary>
        /// First compares with case sensitivity off; a miss ends the test. With no active project
        /// the library's default comparison decides; in a case-insensitive project the first result
        /// stands; otherwise the comparison is repeated with the project's case rule.
        /// </summary>
        protected virtual bool NamesMatch(IElement element, string name) {
            bool match = LiteModelUtils.NamesMatch(element, name, false, true);
            if (!match) return false;
            if (_ActiveProject == null) return LiteModelUtils.NamesMatch(element, name);
            bool isCaseSensitive = _ActiveProject.IsCaseSensitive(element);
            if (!isCaseSensitive) return match;
            return LiteModelUtils.NamesMatch(element, name, _ActiveProject.IsCaseSensitive(element));
        }
        
        protected virtual bool NamesMatch(IElement element, IElement declaration) {
            bool match = LiteModelUtils.NamesMatch(element, declaration, false, true);
            if (!match) return false;
            if (_ActiveProject == null) return LiteModelUtils.NamesMatch(element, declaration);
            bool isCaseSensitive = _ActiveProject.IsCaseSensitive(element);
            if (!isCaseSensitive) return match;
            return LiteModelUtils.NamesMatch(element, declaration, _ActiveProject.IsCaseSensitive(element), true);
        }
        
        protected virtual bool NamesMatch(IElement element, IElement declaration, bool useTypeArgs) {
            bool match = LiteModelUtils.NamesMatch(element, declaration, false, useTypeArgs);
            if (!match) return false;
            if (_ActiveProject == null) return LiteModelUtils.NamesMatch(element, declaration, useTypeArgs);
            bool isCaseSensitive = _ActiveProject.IsCaseSensitive(element);
            if (!isCaseSensitive) return match;
            return LiteModelUtils.NamesMatch(element, declaration, _ActiveProject.IsCaseSensitive(element), useTypeArgs);
        }
        #endregion


        /// <summary>
        /// Runs one search and returns its references; the state is reset before the argument
        /// checks, so even an early return hands back a fresh empty collection. The finally block
        /// ends resolving unless the resolver is external, releases cached disk files, and clears
        /// every per-search field.
        /// </summary>
        protected virtual IElementCollection PerformFar(IElementCollection scopes, IElement declaration, int count) {
            _References = new IElementCollection();
            _ReferenceRanges = new Hashtable();
            _ProjectsFilteredFiles = new Hashtable();
            _TotalCount = _ProcessedCount = 0;
            if (scopes == null || declaration == null || !Supports(declaration)) return _References;
            if (!UsesExternalResolver)
                _Resolver.BeginResolve();
            try {
                _ReferencesCount = count;
                // The declaration is mapped into the snapshot structure when the cache is used,
                // and Supports is checked again because the mapped element can differ from the one
                // passed in.
                if (UseProjectCache) 
                    _Declaration = FindElementInSnapshotStructure(declaration);
                else
                    _Declaration = declaration;
                if (_Declaration == null || !Supports(_Declaration)) return _References;
                IElement start = FindStartDeclaration(_Declaration);
                if (start != null)
                    _Declaration = start;
                IEnumerable<IElement> newScopes = PrepareScopes(scopes);
                SearchInScopes(newScopes);
                return _References;
            }
            finally {
                if (!UsesExternalResolver)
                    _Resolver.EndResolve();
                if (UseProjectCache) ReleaseSolutionFiles(scopes);
                _References = null;
                _ReferencesCount = 0;
                _Stop = false;
                _ReferenceRanges = null;
                _Declaration = null;
                _ProjectsFilteredFiles = null;
                _TotalCount = _ProcessedCount = 0;
                ClearFilterSettings();
            }
        }

        #region Events
        protected virtual void OnStart(IElement declaration) {
            if (Start != null) Start(this, declaration);
        }
        
        protected virtual void OnReferenceFound(IElement reference) {
            if (ReferenceFound != null) ReferenceFound(this, reference);
        }
        
        protected virtual void OnStop(IElementCollection references) {
            if (Stop != null) Stop(this, references);
        }
        
        
        /// <summary>
        /// Only source files count as progress. Example: with 5 filtered files and 2 processed, the
        /// viewer gets total 5 and count 3; if 7 are processed against 5, the total becomes 7 and
        /// the count 0. An abort requested by the viewer sets _Stop.
        /// </summary>
        protected virtual void OnItemProcessed(IElement element) {
            if (!(element is ISourceFile)) return;
            _ProcessedCount++;
            if (_Viewer != null) {
                int total = _TotalCount;
                int count;
                if (_TotalCount < _ProcessedCount) {
                    total = _ProcessedCount;
                    count = 0;
                }
                else
                    count = _TotalCount - _ProcessedCount;
                if (count < 0) count = 0;
                Viewer.ItemProcessed(element, total, count);
                if (!_Stop && Viewer.ProcessingAborted)
                    _Stop = true;
            }
        }
        
        /// <summary>
        /// Passes -1 because the number of files is not known until the disk files are filtered.
        /// </summary>
        protected virtual void OnProcessingStarted() {
            if (_Viewer != null)
                _Viewer.ProcessingStarted(-1);
        }
        
        protected virtual void OnProcessingFinished() {
            if (_Viewer != null)
                _Viewer.ProcessingFinished();
        }
        #endregion

        public virtual IElementCollection Search(IElement scope, IElement declaration) {
            return Search(scope, declaration, 0);
        }

        public virtual IElementCollection Search(IElement scope, IElement declaration, int count) {
            IElementCollection collection = new IElementCollection();
            if (scope != null) collection.Add(scope);
            return Search(collection, declaration, count);
        }

        public virtual IElementCollection Search(IElementCollection scopes, IElement declaration) {
            return Search(scopes, declaration, 0);
        }

        /// <summary>
        /// Raises Start, syncs project symbols and suspends their syncing for the duration of the
        /// search; the finally block re-enables syncing and raises Stop, which receives null if
        /// PerformFar throws.
        /// </summary>
        public virtual IElementCollection Search(IElementCollection scopes, IElement declaration, int count) {
            IElementCollection result = null;
            OnStart(declaration);
            OnProcessingStarted();
            SyncProjectSymbols();
            DisableProjectSymbolsSync();
            try {
                result = PerformFar(scopes, declaration, count);
            }
            finally {
                EnableProjectSymbolsSync();
                OnStop(result);
                OnProcessingFinished();
            }
			return result;
        }
        #endregion

        #region public properties
        protected ISourceTreeResolver Resolver { get { return _Resolver; } }
        
        protected IProjectElement ActiveProject { get { return _ActiveProject; } }
        /// <summary>
        /// Stored for callers; the DeclarationsMatch overloads shown here do not read it.
        /// </summary>
        public bool CheckOverriden {
            get { return _CheckOverriden; }
            set { _CheckOverriden = value; }
        }

        public IProcessingViewer Viewer {
            get { return _Viewer; }
            set {
                if (_Viewer == value) return;
                _Viewer = value;
            }
        }

        public bool UseProjectCache {
            get {
                return _UseProjectCache;
            }
            set {
                _UseProjectCache = value;
            }
        }

        public bool UseFilters {
            get {
                return _UseFilters;
            }
            set {
                _UseFilters = value;
            }
        }

        public bool CheckReferenceLocation {
            get { return _CheckReferenceLocation; }
            set { _CheckReferenceLocation = value; }
        }

        /// <summary>
        /// When true the caller owns the resolver's BeginResolve/EndResolve bracket and PerformFar
        /// does not call them.
        /// </summary>
        public bool UsesExternalResolver {
            get {
                return _UsesExternalResolver;
            }
            set {
                _UsesExternalResolver = value;
            }
        }
        #endregion

        #region public events
        public event FarStartHandler Start;
        public event FarReferenceFoundHandler ReferenceFound;
        public event FarStopHandler Stop;
        #endregion


        #region IElementVisitor Members

		/// <summary>
		/// Visitor entry point: treats the visited element as a scope using the per-search fields
		/// as they currently stand, without the reset PerformFar performs.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never) ]
        public void Visit(IElement element) {
            if (element == null) return;
            SearchInScope(element);
        }
        #endregion
    }
    
    /// <summary>
    /// Matches element references that are expressions with a matching name, whose resolved first
    /// declaration is not a type reference and matches the searched declaration.
    /// </summary>
    public abstract class SimpleSearcher : SearcherBase {
        public SimpleSearcher(ISourceTreeResolver resolver) : base(resolver) { }
        
        public delegate bool CheckElementHandler(IElement element, IElement declaration) ;
        
        protected virtual bool IsValidElement(IElement element) {
            return DeclarationTester.IsElementReference(element);
        }
        
        /// <summary>
        /// Cheap checks first: null arguments, reference elements only, expressions only, then the
        /// name comparison before any resolving.
        /// </summary>
        protected virtual bool CheckPreConditions(IElement element, IElement declaration) {
            if (element == null || declaration == null) return false;
            if (!IsValidElement(element)) return false;
            if (!(element is IExpression)) return false;
            if (!NamesMatch(element, declaration)) return false;
            return true;
        }

        /// <summary>
        /// Resolves the expression to its first declaration and passes it with the searched
        /// declaration to the handler; unresolved expressions and type references give false.
        /// </summary>
        protected virtual bool CheckSimpleElement(IElement element, IElement declaration, CheckElementHandler handler) {
            if (!CheckPreConditions(element, declaration)) return false;
            IExpression expression = (IExpression) element;
            IElement first = Resolver.FindFirstDeclaration(expression);
            if (first == null) return false;
            if (Resolver.IsTypeReference(first, expression)) return false;
            return handler(declaration, first);
        }

        /// <summary>
        /// Uses DeclarationsMatch with the overridden check on as the comparison.
        /// </summary>
        protected override bool CheckElement(IElement element, IElement declaration) {
            return CheckSimpleElement(element, declaration, DeclarationsMatch);
        }
    }
}
