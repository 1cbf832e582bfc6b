using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A searcher a plug-in registers (SolriNex.Searchers): it tells whether it can search at the
	/// caret (CheckAvailability) and finds the references there (SearchReferences, and
	/// SearchPreviewReferences for the ranges a preview shows in the active file), for renaming,
	/// navigation or both.
	/// </summary>
	[ToolboxItem(false)]
	public class SearcherProvider : ProviderBase
	{
		bool _UseForRenaming = true;
		bool _UseForNavigation = true;
		CheckSearchAvailabilityEventHandler _CheckAvailability;
		SearchReferencesEventHandler _SearchReferences;
		SearchPreviewReferencesEventHandler _SearchPreviewReferences;
		LanguageSupportedEventHandler _LanguageSupported;

		public SearcherProvider()
		{
		}
		public SearcherProvider(IContainer container)
			: base(container)
		{
		}

		protected internal override string ExtensionCategory
		{
			get { return SearcherServices.ExtensionName; }
		}

		/// <summary>Supported in every language unless a LanguageSupported handler says otherwise.</summary>
		public override bool IsLanguageSupported(string languageID)
		{
			LanguageSupportedEventArgs ea = GetLanguageSupportedArgs(languageID);
			ea.Handled = true;
			if (_LanguageSupported != null)
				_LanguageSupported(ea);
			return ea.Handled;
		}

		/// <summary>
		/// Whether this searcher can search where the caret or selection is, as its
		/// CheckAvailability handlers decide; not available without one.
		/// </summary>
		public bool Available(bool onlyProjectDeclaration, bool usePartialSelection, SearchTarget target)
		{
			if (_CheckAvailability == null || !IsLanguageSupported(SolriNex.Language.Active))
				return false;
			CheckSearchAvailabilityEventArgs ea = new CheckSearchAvailabilityEventArgs();
			ea.OnlyProjectDeclaration = onlyProjectDeclaration;
			ea.UsePartialSelection = usePartialSelection;
			ea.Target = target;
			_CheckAvailability(this, ea);
			return ea.Available;
		}

		public FileSourceRangeCollection FindReferences(SearchTarget target)
		{
			SearchEventArgs ea = new SearchEventArgs(target);
			if (_SearchReferences != null)
				_SearchReferences(this, ea);
			return ea.Ranges;
		}

		public SourceRangeCollection FindPreviewReferences(SearchTarget target)
		{
			SearchForPreviewEventArgs ea = new SearchForPreviewEventArgs(target);
			if (_SearchPreviewReferences != null)
				_SearchPreviewReferences(this, ea);
			return ea.Ranges;
		}

		[Category("SolriNex"), DefaultValue(true)]
		public bool UseForRenaming
		{
			get { return _UseForRenaming; }
			set { _UseForRenaming = value; }
		}
		[Category("SolriNex"), DefaultValue(true)]
		public bool UseForNavigation
		{
			get { return _UseForNavigation; }
			set { _UseForNavigation = value; }
		}

		[Category("SolriNex")]
		public event LanguageSupportedEventHandler LanguageSupported
		{
			add { _LanguageSupported += value; }
			remove { _LanguageSupported -= value; }
		}
		[Category("SolriNex")]
		public event CheckSearchAvailabilityEventHandler CheckAvailability
		{
			add { _CheckAvailability += value; }
			remove { _CheckAvailability -= value; }
		}
		[Category("SolriNex")]
		public event SearchReferencesEventHandler SearchReferences
		{
			add { _SearchReferences += value; }
			remove { _SearchReferences -= value; }
		}
		[Category("SolriNex")]
		public event SearchPreviewReferencesEventHandler SearchPreviewReferences
		{
			add { _SearchPreviewReferences += value; }
			remove { _SearchPreviewReferences -= value; }
		}
	}
}
