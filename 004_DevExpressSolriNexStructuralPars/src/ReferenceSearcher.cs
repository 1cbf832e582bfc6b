/*
 * Finds references to a declaration by handing the work to one of fourteen searchers that all
 * share a single resolver. The searcher chosen is the first in a fixed list whose Supports accepts
 * the declaration; when none does, an empty collection is returned. Overloads that take
 * LanguageElement values widen them to IElement, run the same search and turn the results back
 * with LanguageElementRestorer. Event subscriptions and option changes are passed on to every
 * searcher, so settings made here hold for whichever searcher runs.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.SolriNex.Common.Processing;

namespace DevExpress.SolriNex.StructuralParser {
    public class ReferenceSearcher {
        /// <summary>
        /// Shared by every searcher built in LoadSearchers, so a change to its options is seen by
        /// all of them.
        /// </summary>
        private ISourceTreeResolver _Resolver;
        private ArrayList _Searchers;
        /// <summary>
        /// Defaults to false, unlike the other options, which default to true.
        /// </summary>
        private bool _UsesExternalResolver;
        /// <summary>
        /// Takes both services from ParserServices; the next overload replaces only the language
        /// service.
        /// </summary>
        public ReferenceSearcher() : this(ParserServices.SourceModelService, ParserServices.LanguageService) { }
        public ReferenceSearcher(ILanguageService languageService) : this(ParserServices.SourceModelService, languageService) { }
        public ReferenceSearcher(ISourceModelService sourceModelService, ILanguageService languageService) {
            var resolverOptions = new SourceTreeResolverOptions();
            // Each ReferenceSearcher built this way gets its own new options object for its
            // resolver.
            var resolver = new SourceTreeResolver(resolverOptions, sourceModelService, languageService);
            Initialize(resolver);
        }
        /// <summary>
        /// Uses the given resolver as is, so its options stay under the caller's control.
        /// </summary>
        public ReferenceSearcher(ISourceTreeResolver resolver) {
            Initialize(resolver);
        }
        void Initialize(ISourceTreeResolver resolver) {
            _Resolver = resolver;
            LoadSearchers();
        }
        /// <summary>
        /// Order is significant because GetAppropriateSearcher takes the first match: a declaration
        /// accepted by several searchers goes to the earliest, so a typedef variable reaches
        /// TypeDefSearcher only if none of the seven searchers before it accept it.
        /// </summary>
        void LoadSearchers() {
            _Searchers = new ArrayList();
            _Searchers.Add(new ParamSearcher(_Resolver));
            _Searchers.Add(new LocalSearcher(_Resolver));
            _Searchers.Add(new FieldSearcher(_Resolver));
            _Searchers.Add(new PropertySearcher(_Resolver));
            _Searchers.Add(new MethodCallSearcher(_Resolver));
            _Searchers.Add(new ObjectCreationSearcher(_Resolver));
            _Searchers.Add(new TypeSearcher(_Resolver));
            _Searchers.Add(new TypeDefSearcher(_Resolver));
            _Searchers.Add(new EventSearcher(_Resolver));
            _Searchers.Add(new TypeParameterSearcher(_Resolver));
            _Searchers.Add(new NamespaceSearcher(_Resolver));
            _Searchers.Add(new PreprocessorDirectiveSearcher(_Resolver));
            _Searchers.Add(new AliasDeclarationSearcher(_Resolver));
            _Searchers.Add(new CssStyleSearcher(_Resolver));
        }
        /// <summary>
        /// Linear scan in list order; returns null when no searcher supports the declaration.
        /// </summary>
        ISearcher GetAppropriateSearcher(IElement declaration) {
            foreach (ISearcher searcher in _Searchers)
                if (searcher.Supports(declaration))
                    return searcher;
            return null;
        }
        void AddStartHandler(FarStartHandler handler) {
            foreach (ISearcher searcher in _Searchers)
                searcher.Start += handler;
        }
        void RemoveStartHandler(FarStartHandler handler) {
            foreach (ISearcher searcher in _Searchers)
                searcher.Start -= handler;
        }
        void AddReferenceFoundHandler(FarReferenceFoundHandler handler) {
            foreach (ISearcher searcher in _Searchers)
                searcher.ReferenceFound += handler;
        }
        void RemoveReferenceFoundHandler(FarReferenceFoundHandler handler) {
            foreach (ISearcher searcher in _Searchers)
                searcher.ReferenceFound -= handler;
        }
        void AddStopHandler(FarStopHandler handler) {
            foreach (ISearcher searcher in _Searchers)
                searcher.Stop += handler;
        }
        void RemoveStopHandler(FarStopHandler handler) {
            foreach (ISearcher searcher in _Searchers)
                searcher.Stop -= handler;
        }
        /// <summary>
        /// Does nothing before LoadSearchers has run; otherwise it applies the action to each
        /// searcher, cast to SearcherBase.
        /// </summary>
        void ForAllSearchers(Action<SearcherBase> action) {
            if (_Searchers == null)
                return;
            int count = _Searchers.Count;
            for (int i = 0; i < count; i++) {
                var searcher = _Searchers[i] as SearcherBase;
                action(searcher);
            }
        }
        /// <summary>
        /// Kept only as forwarders to FindReferences, and hidden from editor completion.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use FindReferences instead")]
        public LanguageElementCollection FindAllReferences(LanguageElement scope, LanguageElement declaration) {
            return FindReferences(scope, declaration);
        }
        [EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use FindReferences instead")]
        public LanguageElementCollection FindAllReferences(LanguageElementCollection scopes, LanguageElement declaration) {
            return FindReferences(scopes, declaration);
        }
        public LanguageElementCollection FindReferences(LanguageElement scope, LanguageElement declaration) {
            return FindReferences(scope, declaration, 0);
        }
        /// <summary>
        /// The count is passed to the searcher unchanged; the shorter overloads pass 0.
        /// </summary>
        public LanguageElementCollection FindReferences(LanguageElement scope, LanguageElement declaration, int count) {
            var result = FindLiteReferences(scope, declaration, count);
            return LanguageElementRestorer.ConvertToLanguageElements(result);
        }
        public LanguageElementCollection FindReferences(LanguageElementCollection scopes, LanguageElement declaration) {
            return FindReferences(scopes, declaration, 0);
        }
        /// <summary>
        /// Unlike the single-scope overload, this one returns LanguageElementCollection.Empty at
        /// once for null scopes or a null declaration; otherwise it copies the scopes into an
        /// IElementCollection before searching.
        /// </summary>
        public LanguageElementCollection FindReferences(LanguageElementCollection scopes, LanguageElement declaration, int count) {
            if (scopes == null || declaration == null)
                return LanguageElementCollection.Empty;
            var newScopes = new IElementCollection();
            newScopes.AddRange(scopes);
            var liteResult = FindLiteReferences(newScopes, declaration, count);
            return LanguageElementRestorer.ConvertToLanguageElements(liteResult);
        }
        public IElementCollection FindLiteReferences(IElement scope, IElement declaration) {
            return FindLiteReferences(scope, declaration, 0);
        }
        public IElementCollection FindLiteReferences(IElement scope, IElement declaration, int count) {
            return FindLiteReferences(scope, declaration, count, null);
        }
        /// <summary>
        /// A viewer given here is stored on the searcher and stays there for later calls that pass
        /// null, because the searchers are reused across calls.
        /// </summary>
        public IElementCollection FindLiteReferences(IElement scope, IElement declaration, int count, IProcessingViewer processingViewer) {
            ISearcher searcher = GetAppropriateSearcher(declaration);
            if (searcher == null)
                return new IElementCollection();
            if (processingViewer != null)
                searcher.Viewer = processingViewer;
            return searcher.Search(scope, declaration, count);
        }
        public IElementCollection FindLiteReferences(IElementCollection scopes, IElement declaration) {
            return FindLiteReferences(scopes, declaration, 0);
        }
        public IElementCollection FindLiteReferences(IElementCollection scopes, IElement declaration, int count) {
            return FindLiteReferences(scopes, declaration, count, null);
        }
        /// <summary>
        /// Same dispatch as the single-scope overload, but the searcher receives the whole
        /// collection of scopes.
        /// </summary>
        public IElementCollection FindLiteReferences(IElementCollection scopes, IElement declaration, int count, IProcessingViewer processingViewer) {
            ISearcher searcher = GetAppropriateSearcher(declaration);
            if (searcher == null)
                return new IElementCollection();
            if (processingViewer != null)
                searcher.Viewer = processingViewer;
            return searcher.Search(scopes, declaration, count);
        }
        /// <summary>
        /// Each option setter returns early when the value is unchanged and otherwise copies the
        /// value into every searcher. The initial values are never pushed, so each searcher keeps
        /// its own setting until an option is changed here.
        /// </summary>
        bool _CheckOverriden = true;
        public bool CheckOverriden {
            get { return _CheckOverriden; }
            set {
                if (_CheckOverriden == value)
                    return;
                _CheckOverriden = value;
                ForAllSearchers((SearcherBase searcher) => { searcher.CheckOverriden = _CheckOverriden; });
            }
        }
        bool _UseProjectCache = true;
        public bool UseProjectCache {
            get { return _UseProjectCache; }
            set {
                if (_UseProjectCache == value)
                    return;
                _UseProjectCache = value;
                ForAllSearchers((SearcherBase searcher) => { searcher.UseProjectCache = _UseProjectCache; });
            }
        }
        bool _UseFilters = true;
        public bool UseFilters {
            get { return _UseFilters; }
            set {
                if (_UseFilters == value)
                    return;
                _UseFilters = value;
                ForAllSearchers((SearcherBase searcher) => { searcher.UseFilters = _UseFilters; });
            }
        }
        bool _CheckReferenceLocation = true;
        public bool CheckReferenceLocation {
            get { return _CheckReferenceLocation; }
            set {
                if (_CheckReferenceLocation == value)
                    return;
                _CheckReferenceLocation = value;
                ForAllSearchers((SearcherBase searcher) => { searcher.CheckReferenceLocation = _CheckReferenceLocation; });
            }
        }
        public bool UsesExternalResolver {
            get { return _UsesExternalResolver; }
            set {
                if (_UsesExternalResolver == value)
                    return;
                _UsesExternalResolver = value;
                ForAllSearchers((SearcherBase searcher) => { searcher.UsesExternalResolver = _UsesExternalResolver; });
            }
        }
        /// <summary>
        /// The handler is attached to each searcher through the helper methods above rather than
        /// stored here, so it fires for whichever searcher raises the event.
        /// </summary>
        public event FarStartHandler Start {
            add { AddStartHandler(value); }
            remove { RemoveStartHandler(value); }
        }
        public event FarReferenceFoundHandler ReferenceFound {
            add { AddReferenceFoundHandler(value); }
            remove { RemoveReferenceFoundHandler(value); }
        }
        public event FarStopHandler Stop {
            add { AddStopHandler(value); }
            remove { RemoveStopHandler(value); }
        }
    }
}
