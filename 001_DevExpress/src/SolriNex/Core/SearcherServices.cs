/*
 * Registers itself as the parser's searcher service on initialize and unregisters on finalize. It
 * answers lookups over searcher providers taken from the plug-in extensions registered under
 * "Searchers". Provider arrays are rebuilt from that extension list on every property read,
 * optionally filtered by the renaming or navigation flag, and then scanned in list order, so the
 * first provider whose Available check passes wins. Navigation lookups refresh the smart-tag
 * context before testing availability, while renaming lookups do not. A caller-assigned delegate
 * supplies the progress visualizer.
 */
namespace DevExpress.SolriNex.Core {
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.ComponentModel;
	using DevExpress.SolriNex.StructuralParser;
	using DevExpress.SolriNex.Common.Processing;

	public class SearcherServices : Service, ISearcherService {
		public const string ExtensionName = "Searchers";
		/// <summary>
		/// Set through ProgressVisualizerGetter; while it is null, GetProgressVisualizer returns
		/// null.
		/// </summary>
		private GetProgressVisualizerHandler _ProgressVisualizerGetter;

		#region Create/Destroy
		internal SearcherServices() : base() {
		}
		#endregion

		#region Property bags
		protected internal override string Name {
			get { return ExtensionName; }
		}
		#endregion
		#region Class protocol
		#region HOOK: Initialize/Finalize
		protected internal override void InitializeService(InitializeCause cause) {
			// Makes this instance the searcher service that parser code reaches; FinalizeService
			// undoes it, so the two must stay paired.
			ParserServices.RegisterSearcherService(this);
		}
		protected internal override void FinalizeService(FinalizeCause cause) {
			ParserServices.UnregisterSearcherService();
		}
		#endregion
		#endregion
		#region Codebase
		/// <summary>
		/// Backing field for UseCascadeSearcher; nothing else in this class reads it.
		/// </summary>
		private bool _UseCascadeSearcher;
		/// <summary>
		/// Linear scan using an exact, case-sensitive name match (ignoreCase is false). Null
		/// entries are skipped, and with duplicate names the earliest one in extension order is
		/// returned. A null or empty array gives null.
		/// </summary>
		private SearcherProvider FindSearcher(SearcherProvider[] providers, string name) {
			if(providers == null || providers.Length == 0)
				return null;
			foreach(SearcherProvider provider in providers) {
				if(provider == null)
					continue;
				if (string.Compare(provider.ProviderName, name, false)==0)
					return provider;
			}
			return null;
		}
		/// <summary>
		/// Returns the first non-null provider, in array order, whose Available check passes for
		/// the given flags and target, or null if none does. When needUpdateContext is set, the
		/// smart-tag context is refreshed once before the loop so every check sees the same
		/// context; the refresh is skipped for an empty list.
		/// </summary>
		private SearcherProvider GetFirstAvailableSearcher(SearcherProvider[] searchers, bool onlyProjectDeclaration, bool usePartialSelection, bool needUpdateContext, SearchTarget target) {
			if(searchers == null || searchers.Length == 0)
				return null;
			if(needUpdateContext)
				SolriNex.SmartTags.UpdateContext();
			foreach(SearcherProvider searcher in searchers) {
				if(searcher == null)
					continue;
				if(searcher.Available(onlyProjectDeclaration, usePartialSelection, target))
					return searcher;
			}
			return null;
		}
		private bool IsRenamingSearcher(SearcherProvider searcher) {
			return (searcher != null) && searcher.UseForRenaming;
		}
		private bool IsNavigationSearcher(SearcherProvider searcher) {
			return (searcher != null) && searcher.UseForNavigation;
		}
		/// <summary>
		/// Each extension is cast with "as", so an extension that is not a SearcherProvider reaches
		/// the filter as null; both filters used here reject null, so such entries are dropped. A
		/// missing extension list yields an empty array, not null.
		/// </summary>
		private SearcherProvider[] GetProviders(Predicate<SearcherProvider> filter) {
			PlugInExtension[] extList = SolriNex.PlugInExtensions[ExtensionName];
			List<SearcherProvider> result = new List<SearcherProvider>();
			if(extList == null)
				return result.ToArray();
			SearcherProvider provider;
			foreach(PlugInExtension ext in extList) {
				provider = ext as SearcherProvider;
				if(filter(provider))
					result.Add(provider);
			}
			return result.ToArray();
		}
		#endregion
		#region Public Members
		#region ISearcherContainterService Members
		public SearcherProvider Get(string name) {
			return FindSearcher(Providers, name);
		}
		public SearcherProvider GetFirstAvailableRenamingSearcher() {
			// Renaming lookup: project declarations only, partial selection allowed, declaration
			// target, no context refresh.
			return GetFirstAvailableSearcher(RenamingProviders, true, true, false, SearchTarget.Declaration);
		}
		public SearcherProvider GetFirstAvailableNavigationSearcher() {
			// Navigation lookup: any declaration, no partial selection, Other target, with the
			// context refreshed first.
			return GetFirstAvailableSearcher(NavigationProviders, false, false, true, SearchTarget.Other);
		}
		/// <summary>
		/// Applies the same test as GetFirstAvailableNavigationSearcher but keeps every match in
		/// order instead of stopping at the first; returns an empty list rather than null.
		/// </summary>
		public IEnumerable<SearcherProvider> GetAllAvailableNavigationSearchers()
		{
			List<SearcherProvider> list = new List<SearcherProvider>();
			SearcherProvider[] providers = NavigationProviders;
			if (providers == null || providers.Length == 0)
				return list;
			SolriNex.SmartTags.UpdateContext();
			foreach (SearcherProvider searcher in providers)
			{
				if (searcher == null)
					continue;
				if (searcher.Available(false, false, SearchTarget.Other))
					list.Add(searcher);
			}
			return list;
		}

		public IProgressVisualizer GetProgressVisualizer() {
			if(_ProgressVisualizerGetter == null)
				return null;
			return _ProgressVisualizerGetter();
		}
		#endregion
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool UseCascadeSearcher {
			get { return this._UseCascadeSearcher; }
			set { this._UseCascadeSearcher = value; }
		}
		#endregion
		#region Internal members
		/// <summary>
		/// Builds a fresh array on each read and, unlike RenamingProviders and NavigationProviders,
		/// applies no filter, so every registered extension is included.
		/// </summary>
		public SearcherProvider[] Providers {
			get { 
				PlugInExtension[] extList = SolriNex.PlugInExtensions[ExtensionName];
				SearcherProvider[] servicesAsSearchers = new SearcherProvider[extList.Length];
				extList.CopyTo(servicesAsSearchers,0);
				return servicesAsSearchers; 
			}
		}
		public SearcherProvider[] RenamingProviders {
			get { 
				return GetProviders(IsRenamingSearcher);
			}
		}
		public SearcherProvider[] NavigationProviders {
			get { 
				return GetProviders(IsNavigationSearcher);
			}
		}

		public GetProgressVisualizerHandler ProgressVisualizerGetter { 
			get {
				return this._ProgressVisualizerGetter;
			} 
			set {
				this._ProgressVisualizerGetter = value;
			}
		}
		#endregion
	}
}
