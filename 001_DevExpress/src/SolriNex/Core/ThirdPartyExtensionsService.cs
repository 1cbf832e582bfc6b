/*
 * Answers whether other editor extensions are installed or enabled, and reports two editor states
 * read from an analyzer. The analyzer-backed properties return false until SetAnalyzer has
 * supplied an analyzer. The extension queries return false when any of name, identifier or author
 * is null or empty, or when the manager has no extension manager; otherwise they pass the three
 * strings on to it unchanged. The power tools properties are the same two queries, run with the
 * fixed name, identifier and author constants.
 */
using DevExpress.SolriNex.VSCore;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core {
	public sealed class ThirdPartyExtensionsService : Service {
		internal ThirdPartyExtensionsService() { }
		private IThirdPartyExtensionsAnalyzer _Analyzer;
		private const string STR_PowerToolsName = "Productivity Power Tools";
		private const string STR_PowerToolsId = "VSProPack.Microsoft.f4ef2e6e-e531-48d5-940d-eb955306da9a";
		private const string STR_PowerToolsAuthor = "Microsoft";

		protected internal override string Name {
			get { return "ThirdPartyExtensions"; }
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public IThirdPartyExtensionsAnalyzer Analyzer {
			get { return _Analyzer; }
		}

		public bool IsAutoBraceCompleteOn {
			get {
				if(_Analyzer == null)
					return false;
				return _Analyzer.IsAutoBraceCompleteOn;
			}
		}

		public bool IsPowerToolsEnabled {
			get { return IsExtensionEnabled(STR_PowerToolsName, STR_PowerToolsId, STR_PowerToolsAuthor); }
		}

		public bool IsPowerToolsInstalled {
			get { return IsExtensionInstalled(STR_PowerToolsName, STR_PowerToolsId, STR_PowerToolsAuthor); }
		}

		public bool IsQuickFindActive {
			get {
				if(_Analyzer == null)
					return false;
				return _Analyzer.IsQuickFindActive;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetAnalyzer(IThirdPartyExtensionsAnalyzer analyzer) {
			// A null argument is ignored, so once an analyzer is set it can be replaced but never
			// cleared.
			if(analyzer == null)
				return;

			_Analyzer = analyzer;
		}

		public bool IsExtensionEnabled(string name, string identifier, string author) {
			if(string.IsNullOrEmpty(name) || string.IsNullOrEmpty(identifier) || string.IsNullOrEmpty(author))
				return false;

			IExtensionManager extensionManager = Manager.ExtensionManager;
			if(extensionManager == null)
				return false;

			return extensionManager.IsExtensionEnabled(name, identifier, author);
		}

		public bool IsExtensionInstalled(string name, string identifier, string author) {
			if(string.IsNullOrEmpty(name) || string.IsNullOrEmpty(identifier) || string.IsNullOrEmpty(author))
				return false;

			IExtensionManager extensionManager = Manager.ExtensionManager;
			if(extensionManager == null)
				return false;

			return extensionManager.IsExtensionInstalled(name, identifier, author);
		}
	}
}
