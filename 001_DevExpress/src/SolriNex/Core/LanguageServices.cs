/*
 * Routes language-specific questions such as keywords, type names, operators, code generation and
 * parsing to the plug-in language extension for either the active language or a named one. It
 * keeps the active language ID and extension in step with editor events: document opened, document
 * language changed, and caret moves inside documents that host nested languages. Extension lookups
 * are cached by language ID and by file extension, parsers are cached by language ID, and every
 * language ID ever activated is kept in a sorted list that is persisted to options storage.
 * InitializeService must run before lookups, since it loads that list, creates the lazily built
 * registry table and subscribes the event handlers; FinalizeService unsubscribes and drops the
 * caches. Most public members come as three overloads: one using the active language, one
 * resolving a language ID through GetLanguageExtension, and one taking an extension object, which
 * does the actual work.
 */
using SolriNex = DevExpress.SolriNex.Core.SolriNex;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Text;
using System.IO;
using System.Globalization;
using Microsoft.Win32;
using VSDte = System.Object;
using EnvDTE;
using Expression = DevExpress.SolriNex.StructuralParser.Expression;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
using DevExpress.ZenmeRix.Common;

namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// Created only from inside the assembly; it serves both as the parser-facing language service,
	/// registered with ParserServices during initialization, and as the incremental parser engine
	/// interface.
	/// </summary>
	public sealed class LanguageServices : Service, DevExpress.SolriNex.StructuralParser.ILanguageService, IIncrementalParserEngine
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="LanguageServices"/> class.
		/// </summary>
		internal LanguageServices()
		{
		}

		/// <summary>
		/// Order matters: the service registers with ParserServices, loads the persisted languages,
		/// and creates the registry table as a lazy value so the registry is read only on the first
		/// GetLanguageServiceId call. It then sorts the list so later inserts keep it ordered.
		/// Event handlers are attached last, so no handler can run before the list and table exist.
		/// </summary>
		protected internal override void InitializeService(InitializeCause cause) {
			ParserServices.RegisterLanguageService(this);
			LoadAllKnownLanguages();
			_LanguageServiceTable = new DevExpress.ZenmeRix.Common.Lazy<Dictionary<string, Guid>>(CreateLanguageServiceTable);
			// Sorting here keeps the invariant that StoreNewLanguage relies on: the list is always
			// sorted, and new IDs are appended and then re-sorted.
			_AllKnownLanguages.Sort();

			EventNexus.DocumentOpened += ehDocumentOpened;
			EventNexus.DocumentLanguageChanged += ehDocumentLanguageChangeHandler;
			EventNexus.CaretMoved += ehCaretMoved;
			EventNexus.CommandExecuted += ehCommandExecuted;
		}

		/// <summary>
		/// Handlers are detached first, so no editor event can reach a half-cleared service. After
		/// this the known-languages list is null, so any call that touches it needs
		/// InitializeService to run again.
		/// </summary>
		protected internal override void FinalizeService(FinalizeCause cause)
		{
			EventNexus.DocumentLanguageChanged -= ehDocumentLanguageChangeHandler;
			EventNexus.DocumentOpened -= ehDocumentOpened;
			EventNexus.CaretMoved -= ehCaretMoved;
			EventNexus.CommandExecuted -= ehCommandExecuted;

			_AllKnownLanguages.Clear();
			_AllKnownLanguages = null;

			if (_Extensions != null) {
				_Extensions.Clear();
				_Extensions = null;
			}
			if (_ExtensionsByFileExt != null) {
				_ExtensionsByFileExt.Clear();
				_ExtensionsByFileExt = null;
			}

            // Unregistering happens after the caches are cleared, so the parser side cannot reach
            // this service with tables that are being torn down.
            ParserServices.UnregisterLanguageService();

			// Clearing the single-entry caches and the active extension means that a later lookup
			// must go through the tables again instead of returning a stale extension object.
			_LanguageServiceTable = null;
			_BraceSettings = null;
			_LastLanguageExtension = null;
			_LastLanguageID = null;
			_LastLanguageExtensionFromFileExt = null;
			_ActiveExtension = null;
			_Parsers = null;
		}

		protected internal override string Name {
			get { return "Language"; }
		}

		/// <summary>
		/// Options storage category, section and key names for the known-languages list; it is
		/// stored as a Count value plus keys Item0 to Item(Count-1).
		/// </summary>
		const string STR_Core = "Core";
		const string STR_KnownLanguages = "KnownLanguages";
		const string STR_KnownLanguagesSection = "Known Languages";
		const string STR_Count = "Count";
		const string STR_Item = "Item";
		/// <summary>
		/// File extensions and document language IDs used by MapDocumentLanguage and the
		/// Is…Document checks to send a document to a different language extension.
		/// </summary>
		const string STR_JavaScriptFileExtension = ".js";
		const string STR_XAMLFileExtension = ".xaml";
		const string STR_HTML = "HTML";
		const string STR_XML = "XML";
		const string STR_JScript = "JScript";
		const string STR_PlainText = "Plain Text";
		const string STR_IDLFileExtension = ".idl";

		/// <summary>
		/// Every language ID ever activated, kept sorted and persisted; GetProjectLanguageID tries
		/// candidates in this order.
		/// </summary>
		ArrayList _AllKnownLanguages;
		/// <summary>
		/// When non-null, GetElementBuilder returns this builder for every extension, including a
		/// null one.
		/// </summary>
		private ElementBuilder _OverrideElementBuilder;
		/// <summary>
		/// Language ID to parser cache, filled only by GetParserFromExtension under the extension's
		/// own LanguageID.
		/// </summary>
		private Hashtable _Parsers;
		/// <summary>
		/// Extension for the current language; it is null when no plug-in matches, and most members
		/// then fall back to empty strings, false or default objects.
		/// </summary>
		private LanguageExtensionBase _ActiveExtension;
		/// <summary>
		/// Once this array holds at least one parser, GetParserFromFileExt resolves file extensions
		/// only through it and never through language extensions.
		/// </summary>
		private ParserBase[] _RegisteredParsers;

		/// <summary>
		/// Three-state flag for the private Parse overload; the range-based public overload passes
		/// Undefined.
		/// </summary>
		private enum PostponedParseOption {Undefined, Enabled, Disabled};

		/// <summary>
		/// Created on first use; the lookup paths in this class read and write it while holding
		/// GetParserLock.
		/// </summary>
		private Hashtable Parsers {
			get {
				if (_Parsers == null)
					_Parsers = new Hashtable();
				return _Parsers;
			}
		}
		/// <summary>
		/// Null until RegisterParser or RegisterParsers runs, so callers check for null before
		/// reading the length.
		/// </summary>
		private ParserBase[] RegisteredParsers {
			get { return _RegisteredParsers; }
		}

		/// <summary>
		/// Static locks: GetParserLock guards the parser caches and GetExtensionLock guards the
		/// extension tables. Parser lookups take GetParserLock first and then GetExtensionLock
		/// inside extension lookup, so new code should keep that nesting order.
		/// </summary>
		private static object GetParserLock = new object();
		private static object GetExtensionLock = new object();
		/// <summary>
		/// Lower-cased file extension to registered parser, filled by
		/// GetRegisteredParserFromFileExt; only hits are stored.
		/// </summary>
		private Hashtable _ParsersHash;
		private Hashtable ParsersHash {
			get {
                if (_ParsersHash == null)
                    _ParsersHash = HashtableUtils.CreateHashtable(false);
				return _ParsersHash;
			}
		}

		/// <summary>
		/// Language ID to extension, and file extension to extension; each value is either an
		/// extension or the NullExtension marker for a remembered miss.
		/// </summary>
		private Hashtable _Extensions;
		private Hashtable _ExtensionsByFileExt;
		/// <summary>
		/// Parse entry points return null for any parser whose Language is in this list; entries
		/// are exact, case-sensitive IDs.
		/// </summary>
		private List<string> _DisabledLanguages = new List<string>();
		/// <summary>
		/// _Active is the language at the caret, while _DocumentLanguageID is the document's own
		/// language. They differ when the caret sits in an embedded language, and
		/// SupportsNestedLanguages and MapLanguageExtension read the document one.
		/// </summary>
		private string _Active = string.Empty;
		private string _DocumentLanguageID = string.Empty;
		/// <summary>
		/// One args object reused by ActivateLanguage for every notification it raises.
		/// </summary>
		private DocumentLanguageChangedEventArgs _DocumentLanguageChangedArgs = new DocumentLanguageChangedEventArgs();
		/// <summary>
		/// Document languages already reported as having no parser, so each one is warned about
		/// only once.
		/// </summary>
		private System.Collections.Specialized.StringCollection _BadLanguages;
		/// <summary>
		/// Registry-backed map from language service name to GUID, built on first access to Value.
		/// </summary>
		private DevExpress.ZenmeRix.Common.Lazy<Dictionary<string, Guid>> _LanguageServiceTable;
		/// <summary>
		/// Brace settings read from the host, cached until the Tools.Options command runs.
		/// </summary>
		private BraceSettings _BraceSettings;

		/// <summary>
		/// Marker stored in the extension tables for a miss, because a Hashtable returns null both
		/// for a missing key and for a key whose lookup found nothing.
		/// </summary>
		private static object NullExtension = new Object();

		/// <summary>
		/// A language change on the document itself updates both the active language and the
		/// document language.
		/// </summary>
		private void ehDocumentLanguageChangeHandler(DocumentLanguageChangedEventArgs ea) {
			ChangeServiceLanguage(ea.NewLanguage, true);
		}

		/// <summary>
		/// The file name goes through MapDocumentLanguage, so an HTML document named "app.js"
		/// activates the JavaScript extension rather than the HTML one.
		/// </summary>
		private void ehDocumentOpened(DocumentEventArgs ea) {
			ChangeServiceLanguage(ea.Document.Language, ea.Document.Name, true);
		}

		/// <summary>
		/// Caret moves are followed only when the document's language supports nested languages,
		/// which keeps ordinary documents free of per-keystroke lookups.
		/// </summary>
		private void ehCaretMoved(CaretMovedEventArgs ea) {
			if (ea.NewPosition == null)
				return;

			if (SupportsNestedLanguages() == false)
				return;

			ChangeServiceLanguage(ea.NewPosition.SourcePoint);
		}

		/// <summary>
		/// The command name must match exactly, case included; any other command leaves the cached
		/// settings untouched.
		/// </summary>
		void ehCommandExecuted(CommandExecutedEventArgs ea) {
			if (ea == null || String.IsNullOrEmpty(ea.CommandName))
				return;
			// When user changes the settings of the VS, global brace settings must be re-parsed.
			if (String.Compare(ea.CommandName, "Tools.Options", false) == 0)
				_BraceSettings = GetBraceSettingsFromVS();
		}
		/// <summary>
		/// Builds the table from the subkeys of RegistryRoot\Languages\Language Services under
		/// LocalMachine. Each subkey name maps to the GUID in its default value. Subkeys with an
		/// empty default value are skipped, and text that is not a GUID makes the Guid constructor
		/// throw, which the empty catch swallows. The Dictionary uses the default comparer, so
		/// later lookups by name are case-sensitive. The code expects the root key to exist.
		/// </summary>
		private static Dictionary<string, Guid> CreateLanguageServiceTable() {
			Dictionary<string, Guid> serviceMapping = new Dictionary<string, Guid>();
			string regKey = System.IO.Path.Combine(((_DTE)SolriNex.ApplicationObject).RegistryRoot, @"Languages\Language Services");
			// The using block releases the root key, and the finally block releases each subkey
			// even when reading its value throws.
			using (RegistryKey rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(regKey, false)) {
				foreach (string subKeyName in rk.GetSubKeyNames()) {
					RegistryKey subKey = null;
					try {
						subKey = rk.OpenSubKey(subKeyName, false);
						String langSIDText = (String)subKey.GetValue(String.Empty, String.Empty);
						if (!String.IsNullOrEmpty(langSIDText)) {
							try {
								serviceMapping.Add(subKeyName, new Guid(langSIDText));
							} catch { }
						}
					} finally {
						if (subKey != null)
							subKey.Dispose();
					}
				}
			}
			return serviceMapping;
		}
		/// <summary>
		/// Reads Count and then Item0 to Item(Count-1), skipping empty entries; for example, Count
		/// 3 with an empty Item1 loads two languages.
		/// </summary>
		private void LoadAllKnownLanguages() {
			_AllKnownLanguages = new ArrayList();

			using (DecoupledStorage storage = SolriNex.Options.GetStorage(STR_Core, STR_KnownLanguages)) {
				// The default value passed is the count of the list just created, which is 0, so
				// storage with no Count entry yields an empty list.
				int Count = storage.ReadInt32(STR_KnownLanguagesSection, STR_Count, _AllKnownLanguages.Count);
				for (int i = 0; i < Count; i++) {
					string s = storage.ReadString(STR_KnownLanguagesSection, STR_Item + i.ToString());
					if (s != string.Empty)
						_AllKnownLanguages.Add(s);
				}
			}
		}
		/// <summary>
		/// Writes the count and then every item in list order. Items from an earlier, longer save
		/// stay in storage but are ignored, because the loader reads only Count entries.
		/// </summary>
		private void SaveAllKnownLanguages() {
			using (DecoupledStorage storage = SolriNex.Options.GetStorage(STR_Core, STR_KnownLanguages)) {
				storage.WriteInt32(STR_KnownLanguagesSection, STR_Count, _AllKnownLanguages.Count);
				for (int i = 0; i < _AllKnownLanguages.Count; i++)
					storage.WriteString(STR_KnownLanguagesSection, STR_Item + i.ToString(), (string)_AllKnownLanguages[i]);
			}
		}
		/// <summary>
		/// ArrayList.IndexOf compares with Equals, so IDs differing only in case are stored
		/// separately. A new ID is appended, the list is re-sorted and the whole list is rewritten;
		/// an ID already present causes no write, which keeps repeated activation cheap.
		/// </summary>
		private void StoreNewLanguage(string languageID) {
			if (_AllKnownLanguages.IndexOf(languageID) < 0) {
				_AllKnownLanguages.Add(languageID);
				_AllKnownLanguages.Sort();
				SaveAllKnownLanguages();
			}
		}
		/// <summary>
		/// Called under GetParserLock with RegisteredParsers known to be non-null. The extension is
		/// lower-cased, so ".CS" and ".cs" share one cache entry. The first registered parser that
		/// accepts the extension wins and is cached. A miss is not cached, so each later request
		/// for that extension scans the array again.
		/// </summary>
		private ParserBase GetRegisteredParserFromFileExt(string fileExt) {
			if (fileExt == null || fileExt.Length == 0)
				return null;

			fileExt = fileExt.ToLower();
			ParserBase parser = (ParserBase)ParsersHash[fileExt];
			if (parser != null)
				return parser;

			int count = this.RegisteredParsers.Length;
			for (int i = 0; i < count; i++) {
				parser = RegisteredParsers[i];
				if (parser.SupportsFileExtension(fileExt)) {
					ParsersHash.Add(fileExt, parser);
					return parser;
				}
			}
			return null;
		}
		LanguageExtensionBase _LastLanguageExtensionFromFileExt = null;
		LanguageExtensionBase _LastLanguageExtension = null;

		string _LastFileExt = null;
		string _LastLanguageID = null;
		/// <summary>
		/// Returns true only the first time a given document language is seen; later calls for the
		/// same language return false. A null document returns false.
		/// </summary>
		private bool NeedToLogBadParserMessage(TextDocument doc) {
			if (doc == null)
				return false;

			if (_BadLanguages == null)
				_BadLanguages = new System.Collections.Specialized.StringCollection();

			if (_BadLanguages.Contains(doc.Language))
				return false;

			_BadLanguages.Add(doc.Language);
			return true;
		}
		/// <summary>
		/// Warns at most once per document language that no parser exists for it.
		/// </summary>
		private void LogBadParserMessage(TextDocument doc) {
			if (!NeedToLogBadParserMessage(doc))
				return;

			Log.SendWarning("Can't parse {0} because there is no parser for {1}", Path.GetFileName(doc.FullName), doc.Language);
		}
		private void LogBadParserMessage(TextDocument doc, SourceRange range) {
			if (!NeedToLogBadParserMessage(doc))
				return;

			Log.SendWarning("Can't parse {0} range of {1} because there is no parser for {2}", range.ToString(), Path.GetFileName(doc.FullName), doc.Language);
		}
        /// <summary>
        /// Miscellaneous-files projects always use the base loader, whatever their language.
        /// </summary>
        ProjectElement LoadMiscProject(EnvDTE.Project project) {
            if (project == null)
                return null;
            var loader = new ProjectLoaderBase();
            return loader.LoadProject(project);
        }
		/// <summary>
		/// Asks the extension for a parser each time and does not put the result into the parser
		/// cache, unlike GetParserFromExtension.
		/// </summary>
		private ParserBase CreateParserFromExtension(LanguageExtensionBase extension) {
			if (extension == null)
				return null;

			ParserBase parser = null;
			extension.OnGetParser(ref parser);

			return parser;
		}
		/// <summary>
		/// Caches a non-null parser under the extension's own LanguageID. If that ID is already
		/// cached, the cache entry is left alone and the parser just returned is still handed back.
		/// A null parser is not cached, so the next request asks the extension again.
		/// </summary>
		ParserBase GetParserFromExtension(LanguageExtensionBase extension) {
			if (extension == null)
				return null;

			ParserBase parser = null;
			extension.OnGetParser(ref parser);
			if (parser != null && !this.Parsers.ContainsKey(extension.LanguageID))
				Parsers.Add(extension.LanguageID, parser);
			return parser;
		}
		/// <summary>
		/// The host version enum is cast by numeric value to the library's VisualStudioVersion
		/// before the settings object is built from it and the DTE.
		/// </summary>
		BraceSettings GetBraceSettingsFromVS() {
			VisualStudioVersion version = SolriNex.VSSettings.VisualStudioVersion;
            DTE dte = SolriNex.ApplicationObject;
            BraceSettings settings = new BraceSettings((DevExpress.ZenmeRix.Common.VisualStudioVersion)version, dte);
			return settings;
		}
	
		/// <summary>
		/// Expects _ActiveExtension to be set already, as ChangeServiceLanguage does. The changed
		/// flag is taken before _Active is overwritten. Even when the ID is unchanged,
		/// Parser.ActiveParser is refreshed and the ID is offered to StoreNewLanguage.
		/// ActiveLanguageChanged is raised only when the ID really differs.
		/// </summary>
		internal void SetActiveLanguage(string languageID, bool changeDocumentLanguage) {
			bool onLanguageChanged = false;
			if (_Active != languageID)
				onLanguageChanged = true;
			_Active = languageID;
			if (changeDocumentLanguage)
				_DocumentLanguageID = _Active;
			if (_ActiveExtension != null)
				Log.SendMsg(ImageType.Active, "Active language extension changed to {0}", _ActiveExtension.LanguageID);

			if (_ActiveExtension != null)
				Parser.ActiveParser = this.GetParserFromLanguageID(_ActiveExtension.LanguageID);

			StoreNewLanguage(languageID);

			if (onLanguageChanged)
				EventNexus.OnActiveLanguageChanged();
		}
		/// <summary>
		/// Needs the HTML language and ".js" anywhere in the name, compared case-sensitively;
		/// "page.js" and "data.json" match, while "PAGE.JS" does not.
		/// </summary>
		internal bool IsJavaScriptDocument(string languageID, string documentName) {
			if (String.IsNullOrEmpty(languageID) || String.IsNullOrEmpty(documentName))
				return false;
			return languageID == STR_HTML && documentName.Contains(STR_JavaScriptFileExtension);
		}
		/// <summary>
		/// Once both arguments are non-empty, only the language ID decides; the document name is
		/// not examined.
		/// </summary>
		internal bool IsJScriptDocument(string languageID, string documentName) {
			if (String.IsNullOrEmpty(languageID) || String.IsNullOrEmpty(documentName))
				return false;
			return languageID == STR_JScript;
		}
		/// <summary>
		/// The JavaScript extension is found by its ".js" file extension rather than by language
		/// ID.
		/// </summary>
		internal LanguageExtensionBase GetJavaScriptLanguageExtension() {
			return GetLanguageExtensionFromFileExt(STR_JavaScriptFileExtension);
		}

		/// <summary>
		/// Returns false whenever the host version is greater than the one named in the check.
		/// Otherwise it needs the Plain Text or XML language and a name ending in ".xaml", compared
		/// case-sensitively.
		/// </summary>
		internal bool IsXAMLDocument(string languageID, string documentName) {
			if (String.IsNullOrEmpty(languageID) || String.IsNullOrEmpty(documentName))
				return false;
			if (SolriNex.VSSettings.VersionGreaterThan(VisualStudioVersion.VS2005))
				return false;

			return (languageID == STR_PlainText || languageID == STR_XML) && documentName.EndsWith(STR_XAMLFileExtension);
		}
		internal LanguageExtensionBase GetXAMLLanguageExtension() {
			return GetLanguageExtensionFromFileExt(STR_XAMLFileExtension);
		}

		/// <summary>
		/// The name is lower-cased first, so "Types.IDL" also matches, but the language ID must be
		/// exactly "C/C++".
		/// </summary>
		internal bool IsIDLDocument(string languageID, string documentName) {
			if (String.IsNullOrEmpty(languageID) || String.IsNullOrEmpty(documentName))
				return false;
			documentName = documentName.ToLower();
			return (languageID == "C/C++") && documentName.EndsWith(STR_IDLFileExtension);
		}
		/// <summary>
		/// Maps the reported document language to the language actually used, then switches to it.
		/// </summary>
		internal void ChangeServiceLanguage(string languageID, string documentName, bool changeDocumentLanguage) {
			if (string.IsNullOrEmpty(languageID))
				return;

			languageID = MapDocumentLanguage(languageID, documentName);
			ChangeServiceLanguage(languageID, changeDocumentLanguage);
		}

		/// <summary>
		/// If the extension for the active element reports that no switch is needed, the service
		/// falls back to the document's own language, for example when the caret has left an
		/// embedded block. Otherwise it asks the extension which language is at the caret. The
		/// document language is never changed here, and an empty answer leaves the active language
		/// as it is.
		/// </summary>
		internal void ChangeServiceLanguage(SourcePoint caret) {
			LanguageElement activeElement = SolriNex.Source.Active;
			if (!NeedChangeLanguage(activeElement, caret)) {
				string languageID = SolriNex.Documents.Active.Language;
				if (languageID != this.Active)
					ChangeServiceLanguage(languageID, false);
				return;
			}
			string newLanguageID = GetActiveLanguageID(activeElement, caret);
			if (!SolriNex.StrUtil.IsNullOrEmpty(newLanguageID) && (newLanguageID != this.Active)) {
				ChangeServiceLanguage(newLanguageID, false);
			}
		}

		/// <summary>
		/// The extension is resolved before SetActiveLanguage, because that method reads
		/// _ActiveExtension to log, update the active parser and decide nothing else.
		/// </summary>
		internal void ChangeServiceLanguage(string languageID, bool changeDocumentLanguage) {
			if (languageID == null || languageID.Length == 0)
				return;

			_ActiveExtension = GetLanguageExtension(languageID);
			SetActiveLanguage(languageID, changeDocumentLanguage);
		}
		/// <summary>
		/// Checks run in a fixed order: JavaScript, then XAML, then IDL. For ("HTML", "site.js")
		/// the result is the ".js" extension's ID, or "JavaScript" when no such extension is
		/// loaded. A XAML document with no XAML extension falls through to the IDL check and then
		/// keeps its original ID.
		/// </summary>
		internal string MapDocumentLanguage(string languageID, string documentName) {
			// Handling Custom JavaScript file
			if (this.IsJavaScriptDocument(languageID, documentName) || IsJScriptDocument(languageID, documentName)) {
				LanguageExtensionBase ext = GetJavaScriptLanguageExtension();
				if (ext != null)
					return ext.LanguageID;
				return "JavaScript";
			}

			if (this.IsXAMLDocument(languageID, documentName)) {
				LanguageExtensionBase ext = GetXAMLLanguageExtension();
				if (ext != null)
					return ext.LanguageID;
			}

			if (this.IsIDLDocument(languageID, documentName)) {
				return "IDL";
			}
			return languageID;
		}
		/// <summary>
		/// The argument is not consulted. While the document language is HTML with an active
		/// document whose name has ".js", or JScript with a named active document, the JavaScript
		/// extension is returned, so GetLanguageExtension yields it for any non-empty ID. In every
		/// other case null is returned, and the caller does the normal lookup.
		/// </summary>
		internal LanguageExtensionBase MapLanguageExtension(string languageID) {
			if (_DocumentLanguageID == STR_HTML) {
				var doc = SolriNex.Documents.Active;
				if (doc != null)
					if (IsJavaScriptDocument(doc.Language, doc.Name))
						return GetJavaScriptLanguageExtension();
			}

			if (_DocumentLanguageID == STR_JScript) {
				var doc = SolriNex.Documents.Active;
				if (doc != null)
					if (IsJScriptDocument(doc.Language, doc.Name))
						return GetJavaScriptLanguageExtension();
			}

			return null;
		}
		/// <summary>
		/// Builds a new array on every call from the "Language" plug-in category. Null entries are
		/// skipped, entries of another type are logged and skipped, and an absent category gives an
		/// empty array rather than null.
		/// </summary>
		internal LanguageExtensionBase[] Extensions {
			get
			{
				PlugInExtension[] list = SolriNex.PlugInExtensions["Language"];
				if (list == null)
					return new LanguageExtensionBase[0];

				ArrayList result = new ArrayList();

				int count = list.Length;
				for (int i = 0; i < count; i++) {
					PlugInExtension plugInExt = list[i];
					if (plugInExt != null) {
						if (plugInExt is LanguageExtensionBase)
							result.Add(plugInExt);
						else
							Log.Send("PlugInExtension {0} is not derived from LanguageExtensionBase.", plugInExt.DisplayName);
					}
				}
				return (LanguageExtensionBase[])result.ToArray(typeof(LanguageExtensionBase));
			}
		}
		/// <summary>
		/// The first call reads the registry through the lazy table, so InitializeService must have
		/// run. The name match is exact and case-sensitive, and an unknown name returns Guid.Empty.
		/// </summary>
		internal Guid GetLanguageServiceId(string languageName) {
			Guid result;
			if (_LanguageServiceTable.Value.TryGetValue(languageName, out result))
				return result;
			return Guid.Empty;
		}
		/// <summary>
		/// Appends by copying into an array one element longer, so each call costs time linear in
		/// the count; null is ignored and duplicates are not checked. After the first registration,
		/// GetParserFromFileExt uses only registered parsers.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void RegisterParser(DevExpress.SolriNex.StructuralParser.ParserBase parser) {
			if (parser == null)
				return;

			if (_RegisteredParsers == null) {
				_RegisteredParsers = new ParserBase[] {
														  parser
													  };
			} else {
				int count = _RegisteredParsers.Length;
				ParserBase[] copy = _RegisteredParsers;
				_RegisteredParsers = new ParserBase[count + 1];
				for (int i = 0; i < count; i++)
					_RegisteredParsers[i] = copy[i];
				// The property returns the field, so this writes the new last slot of the array
				// just allocated.
				this.RegisteredParsers[count] = parser;
			}
		}
		/// <summary>
		/// The active extension classifies the caret from the text before and after it. If it
		/// answers Unknown, or there is no extension, the structural position decides: inside a
		/// method or accessor gives InMethod, inside a class, interface or struct gives InClass,
		/// and anything else stays Unknown.
		/// </summary>
		public CaretLocation GetCaretLocation() {
			CaretLocation location = CaretLocation.Unknown;
			if (_ActiveExtension != null)
			{
				string textBefore = null;
				string textAfter = null;
                SolriNex.Caret.GetSurroundingText(out textBefore, out textAfter);
				location = _ActiveExtension.OnGetCaretLocation(textBefore, textAfter, SolriNex.Source.Active);
			}
			if (location == CaretLocation.Unknown) {
				if (SolriNex.Source.InsideMethodOrPropertyAccessor)
					location = CaretLocation.InMethod;
				else if (SolriNex.Source.InsideClassInterfaceOrStruct)
					location = CaretLocation.InClass;
			}
			return location;
		}
		/// <summary>
		/// Region declarations count as comments, as do doc comments, single-line comments and both
		/// embedded comment kinds.
		/// </summary>
		public bool IsComment(CaretLocation location) {
			return (location == CaretLocation.InDocComment) ||
				(location == CaretLocation.InSingleLineComment) ||
				(location == CaretLocation.InEmbeddedComment1) ||
				(location == CaretLocation.InEmbeddedComment2) ||
				(location == CaretLocation.InRegionDeclaration);
		}
		public bool IsString(CaretLocation location) {
			return (location == CaretLocation.InCharQuotes) ||
				(location == CaretLocation.InStringQuotes);
		}
		/// <summary>
		/// Only InClass and InMethod count as code, so Unknown is neither code, comment nor string.
		/// </summary>
		public bool IsCode(CaretLocation location) {
			return (location == CaretLocation.InClass) || 
				(location == CaretLocation.InMethod);
		}
        /// <summary>
        /// Like the two link-client getters below, this returns a new default client when no
        /// extension is active and otherwise defers to the extension.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
		public ITypeLinkClient GetTypeLinkClient() {
			LanguageExtensionBase activeExtension = this.ActiveExtension;
			if (activeExtension == null)
				return new DefaultTypeLinkClient();

			return activeExtension.GetTypeLinkClient();
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ITextLinkClient GetTextLinkClient() {
			LanguageExtensionBase activeExtension = this.ActiveExtension;
			if (activeExtension == null)
				return new DefaultTextLinkClient();

			return activeExtension.GetTextLinkClient();
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ILinkClient GetLinkClient() {
			LanguageExtensionBase activeExtension = this.ActiveExtension;
			if (activeExtension == null)
				return new DefaultLinkClient();

			return activeExtension.GetLinkClient();
		}
		/// <summary>
		/// A trailing character may be anything a leading one may be, or a digit.
		/// </summary>
		public bool IsTrailingIdentifierChar(char testChar) {
			return IsLeadingIdentifierChar(testChar) || Char.IsDigit(testChar);
		}

		/// <summary>
		/// Char.IsLetter accepts any Unicode letter; digits and other symbols cannot start an
		/// identifier.
		/// </summary>
		public bool IsLeadingIdentifierChar(char testChar) {
			return Char.IsLetter(testChar) || testChar == '_';
		}

		/// <summary>
		/// Despite the name, dotted names pass: the first character of the active member-access
		/// operator starts a new segment, and each segment must begin with a leading character.
		/// With "." as the operator, "a.b" passes while "a." and "a..b" fail. Only the operator's
		/// first character is compared, so with "::" the name "a:b" passes and "a::b" fails. With
		/// no active extension the operator is empty, and only a single plain identifier passes.
		/// Null or whitespace-only input returns false.
		/// </summary>
		public bool IsSimpleIdentifier(string testIdentifier) {
			string testIdentifierTrimmed = testIdentifier;
			if (testIdentifierTrimmed == null)
				return false;
			testIdentifierTrimmed = testIdentifierTrimmed.Trim();
			if (testIdentifierTrimmed.Length == 0)
				return false;

			string memberChars = MemberAccessOperator;
			bool firstChar = true;
			int count = testIdentifierTrimmed.Length;
			for (int i = 0; i < count; i++) {
				if (firstChar) {
					if (!IsLeadingIdentifierChar(testIdentifierTrimmed[i]))
						return false;
					firstChar = false;
				} else {
					if (IsTrailingIdentifierChar(testIdentifierTrimmed[i]))
						continue;
				}
				if (!IsLeadingIdentifierChar(testIdentifierTrimmed[i])) {
					if ((memberChars.Length > 0) && (testIdentifierTrimmed[i] == memberChars[0]))
						firstChar = true;
					else
						return false;
				}
			}
			// Ending with firstChar still set means the text ended right after a separator, or
			// held no identifier character at all.
			if (firstChar)
				return false;

			return true;
		}

		/// <summary>
		/// False when no extension is active or it does not support the check; otherwise the
		/// extension sets the flag.
		/// </summary>
		public bool IsKeyword(string s) {
			bool isKeyword = false;
			if ((_ActiveExtension != null) && _ActiveExtension.SupportsCheckKeyword)
				_ActiveExtension.OnCheckKeyword(s,ref isKeyword);
			return isKeyword;
		}

		public bool IsKeywordElement(IElement element) {
			bool isKeyword = false;
			if ((_ActiveExtension != null) && _ActiveExtension.SupportsCheckKeywordElement)
				_ActiveExtension.OnCheckKeywordElement(element, ref isKeyword);
			return isKeyword;
		}

		public bool IsNumber(string s) {
			bool isNumber = false;
			if ((_ActiveExtension != null) && _ActiveExtension.SupportsCheckNumber)
				_ActiveExtension.OnCheckNumber(s, ref isNumber);
			return isNumber;
		}

		public bool IsBaseInstanceKeyword(string str) {
			return IsBaseInstanceKeyword(this.Active, str);
		}
		public bool IsBaseInstanceKeyword(string language, string str) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.IsBaseInstanceKeyword(extension, str);
		}
		/// <summary>
		/// An empty test string, a null extension or an extension with no keyword never match. The
		/// comparison ignores case when the extension is not case-sensitive, so "Me" and "me" both
		/// match in that case.
		/// </summary>
		public bool IsBaseInstanceKeyword(LanguageExtensionBase language, string str) {
			if (str == null || str.Length == 0)
				return false;

			if (language == null)
				return false;

			string kw = language.BaseInstanceKeyword;
			if (kw == null || kw.Length == 0)
				return false;

			return string.Compare(kw, str, !language.IsCaseSensitive) == 0;
		}

		public bool IsClassInstanceKeyword(string str) {
			return this.IsClassInstanceKeyword(this.Active, str);
		}
		public bool IsClassInstanceKeyword(string language, string str) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.IsClassInstanceKeyword(extension, str);
		}
		/// <summary>
		/// Same rules as IsBaseInstanceKeyword, applied to the extension's ClassInstanceKeyword.
		/// </summary>
		public bool IsClassInstanceKeyword(LanguageExtensionBase language, string str) {
			if (str == null || str.Length == 0)
				return false;

			if (language == null)
				return false;

			string kw = language.ClassInstanceKeyword;
			if (kw == null || kw.Length == 0)
				return false;

			return string.Compare(kw, str, !language.IsCaseSensitive) == 0;
		}
		/// <summary>
		/// Builds a pseudo file extension from a language ID by spelling out characters that are
		/// not allowed in file names and dropping slashes and backslashes. "C/C++" gives ".CC++"
		/// and "HTML/XML" gives ".HTMLXML", while spaces are kept, so "Plain Text" gives ".Plain
		/// Text". A result with no characters left, such as one built from "//", becomes
		/// ".Unknown". Null or empty input returns an empty string with no dot.
		/// </summary>
		public string ToFileExt(string languageID) {
			if (languageID == null || languageID.Length == 0)
				return string.Empty;
			string res = string.Empty;
			int count = languageID.Length;
			for (int i = 0; i < count; i++) {
				Char c = languageID[i];
				if (c == '?')
					res += "Question";
				else if (c == '\"')
					res += "Quote";
				else if (c == '<')
					res += "Less";
				else if (c == '|')
					res += "Pipe";
				else if (c == '>')
					res += "More";
				else if (c == ':')
					res += "Colon";
				else if ((c == '\\') || (c == '/')) {
					// res starts as an empty string, so a slash or backslash contributes nothing.
					if (res == null)
						res = ""; // do not add backslashes
				} else if (c == '.')
					res += "Dot";
				else if (c == '*')
					res += "Star";
				else
					res += c;
			}
			if (res == null || res.Length == 0)
				res = "Unknown";

			return '.' + res;
		}
		/// <summary>
		/// Does nothing without an active extension or when the extension does not support
		/// implementing interfaces; InheritType below follows the same rule.
		/// </summary>
		public void ImplementInteface(TypeDeclaration type, Interface newInterface) {
			LanguageExtensionBase extension = this.ActiveExtension;
			if (extension == null)
				return;

			if (extension.SupportsImplementInterface)
				extension.OnImplementInterface(type, newInterface);
		}
		public void InheritType(TypeDeclaration type, TypeDeclaration ancestor) {
			LanguageExtensionBase ext = this.ActiveExtension;
			if (ext == null)
				return;

			if (ext.SupportsInheritType)
				ext.OnInheritType(type, ancestor);
		}
		/// <summary>
		/// Searches the "Language" plug-in category for an extension whose named property matches
		/// the value, optionally by partial match.
		/// </summary>
		private static LanguageExtensionBase FindLanguageExtension(PropertyValue propertyValue, bool matchPartialValue) {
			return (LanguageExtensionBase)SolriNex.PlugInExtensions.Find("Language", propertyValue, matchPartialValue);
		}

		/// <summary>
		/// Lets a caller reshape the search value, as AddSemicolons does, without changing the
		/// cache key.
		/// </summary>
		private delegate string PropertyValueEvenHandler(string value);

		/// <summary>
		/// Looks up a language extension through a per-key cache. A miss is stored as the
		/// NullExtension sentinel, so a failed plug-in search is not repeated. A miss is cached
		/// only once SolriNex is loaded, because plug-ins found later could still satisfy the key.
		/// A null or empty key or table yields null.
		/// </summary>
		private static LanguageExtensionBase GetLanguageExtensionFromHashtable(Hashtable table, string key, string propName, string propValue, PropertyValueEvenHandler valueFunction, bool matchPartialValue) {
			if (table == null)
				return null;

			if (key == null || key.Length == 0)
				return null;

			Object obj = table[key];
			if (obj == NullExtension)
				return null;

			if (obj != null)
				return (LanguageExtensionBase)obj;

			// Only the search value is reshaped, while the table key stays the caller's raw key;
			// for example, key ".cs" is searched as ";.cs;".
			if (valueFunction != null)
				propValue = valueFunction(propValue);

			PropertyValue propertyValue = new PropertyValue(propName, propValue);
			LanguageExtensionBase ext = FindLanguageExtension(propertyValue, matchPartialValue);
			if (ext == null) {
				if (SolriNex.IsLoaded)
					table.Add(key, NullExtension);
			} else
				table.Add(key, ext);
			return ext;
		}
		/// <summary>
		/// Wrapping in semicolons means a substring match needs a delimiter on both sides: ";.c;"
		/// is not a substring of ";.cs;". Null becomes ";;".
		/// </summary>
		private string AddSemicolons(string value) {
			if (value == null)
				value = string.Empty;
			return ';' + value + ';';
		}
		/// <summary>
		/// The single-entry cache is checked outside the lock and also remembers a null result, so
		/// repeating an unresolved ID returns null at once until a different ID is asked for. The
		/// table keeps misses only once SolriNex is loaded. Language mapping is bypassed here.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public LanguageExtensionBase GetLanguageExtensionWithoutMapping(string languageID) {
			if (_LastLanguageID == languageID)
				return _LastLanguageExtension;

			lock (GetExtensionLock) {
				if (_Extensions == null)
					_Extensions = new Hashtable();

				// The "languageid" property must match exactly, since partial matching is off.
				LanguageExtensionBase ext = GetLanguageExtensionFromHashtable(_Extensions, languageID, "languageid", languageID, null, false);

				_LastLanguageID = languageID;
				_LastLanguageExtension = ext;
				return ext;
			}
		}
		/// <summary>
		/// The document-based mapping runs first, so an active JavaScript-in-HTML or JScript
		/// document overrides the requested ID. Only when it returns null is the ID looked up
		/// directly.
		/// </summary>
		public LanguageExtensionBase GetLanguageExtension(string languageID) {
			if (string.IsNullOrEmpty(languageID))
				return null;

			LanguageExtensionBase extension = this.MapLanguageExtension(languageID);
			if (extension != null)
				return extension;

			return GetLanguageExtensionWithoutMapping(languageID);
		}
		/// <summary>
		/// Lookup by file extension. It returns null until SolriNex is initialized. The
		/// single-entry fast path is used only when the remembered extension is non-null, so a miss
		/// is looked up again through the table.
		/// </summary>
		public LanguageExtensionBase GetLanguageExtensionFromFileExt(string fileExt) {
			if (string.IsNullOrEmpty(fileExt) || (SolriNex.Initialized == false))
				return null;

			if (_LastFileExt == fileExt && _LastLanguageExtensionFromFileExt != null)
				return _LastLanguageExtensionFromFileExt;

			lock (GetExtensionLock) {
				if (_ExtensionsByFileExt == null)
                    _ExtensionsByFileExt = HashtableUtils.CreateHashtable(false);

				// The delegate wraps the file extension in semicolons for the plug-in search,
				// while the table key stays the raw extension text.
				PropertyValueEvenHandler valueFun = new PropertyValueEvenHandler(AddSemicolons);

				LanguageExtensionBase ext = GetLanguageExtensionFromHashtable(_ExtensionsByFileExt, fileExt, "supported_file_extensions", fileExt, valueFun, true);

				_LastFileExt = fileExt;
				_LastLanguageExtensionFromFileExt = ext;
				return ext;
			}
		}
		/// <summary>
		/// Searches plug-ins using the enum's name as the "dotnet_language_type" property value.
		/// Results are not cached; the lock only serializes the search with the other extension
		/// lookups.
		/// </summary>
		public LanguageExtensionBase GetLanguageExtensionFromDotNetLanguageType(DotNetLanguageType type) {
			if (type == DotNetLanguageType.JScript || type == DotNetLanguageType.JScriptSetup)
				return null; // JScript language is completely managed by our custom JavaScript language extension. 
							 // Language extension detected in SolriNexExtensions.Detect(), when user opens JavaScript or HTML file,
							 // and JScriptSetup language extension has no business here.

			LanguageExtensionBase ext;
			lock (GetExtensionLock)
				ext = (LanguageExtensionBase)SolriNex.PlugInExtensions.Find("Language", new PropertyValue("dotnet_language_type", type.ToString()));
			
			return ext;
		}
		/// <summary>
		/// Returns an empty string, not null, when no extension handles the file extension; the
		/// overload taking a DotNetLanguageType below does the same.
		/// </summary>
		public string GetLanguageID(string fileExt) {
			LanguageExtensionBase extension = GetLanguageExtensionFromFileExt(fileExt);
			if (extension == null)
				return string.Empty;
			return extension.LanguageID;
		}
		public string GetLanguageID(DotNetLanguageType type) {
			LanguageExtensionBase extension = GetLanguageExtensionFromDotNetLanguageType(type);
			if (extension == null)
				return string.Empty;
			return extension.LanguageID;
		}
		/// <summary>
		/// Passing null restores the per-extension builders in GetElementBuilder.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void OverrideElementBuilder(ElementBuilder overrideBuilder) {
			_OverrideElementBuilder = overrideBuilder;
		}
		public string GetSimpleTypeName(string fullName)
		{
			return GetSimpleTypeName(fullName, this.ActiveExtension);
		}
		public string GetSimpleTypeName(string fullName, string language)
		{
			return GetSimpleTypeName(fullName, language, false);
		}
		/// <summary>
		/// Skipping the mapping keeps an active JavaScript document from replacing the requested
		/// language; otherwise this is plain GetLanguageExtension.
		/// </summary>
		LanguageExtensionBase GetLanguageExtension(string language, bool skipLanguageMapping) {
			LanguageExtensionBase extension = null;
			if (skipLanguageMapping)
				extension = GetLanguageExtensionWithoutMapping(language);
			else
				extension = GetLanguageExtension(language);
			return extension;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string GetSimpleTypeName(string fullName, string language, bool skipLanguageMapping) {
			return GetSimpleTypeName(fullName, this.GetLanguageExtension(language, skipLanguageMapping));
		}
		/// <summary>
		/// Null or empty input gives an empty string, and a null extension returns the name
		/// unchanged. Otherwise the extension hook may rewrite the name, and then everything up to
		/// and including the last type-access operator is removed. The extension's operator
		/// replaces "." only when the hook is supported. For example,
		/// "System.Collections.ArrayList" with "." gives "ArrayList", and an extension without the
		/// hook still has "A.B" cut to "B".
		/// </summary>
		public string GetSimpleTypeName(string fullName, LanguageExtensionBase extension) {
			if (fullName == null || fullName.Length == 0)
				return string.Empty;

			if (extension == null)
				return fullName;

			string res = fullName;
			string typeAccessOperator = ".";
			if (extension != null && extension.SupportsGetSimpleTypeName) {
				extension.OnGetSimpleTypeName(fullName, ref res);

				// A null answer from the hook becomes an empty string, so the stripping below
				// never sees null.
				if (res == null)
					res = "";
				if ((extension.TypeAccessOperator != null) && (extension.TypeAccessOperator != ""))
					typeAccessOperator = extension.TypeAccessOperator;
			}

			int lastTypeOperIndex = res.LastIndexOf(typeAccessOperator);
			if (lastTypeOperIndex >= 0) {
				res = res.Remove(0, lastTypeOperIndex + typeAccessOperator.Length);
			}
			return res;
		}

		public PrimitiveType GetBinaryOperatorType(PrimitiveType first, PrimitiveType second) {
			return this.GetBinaryOperatorType(first, second, this.ActiveExtension);
		}
		public PrimitiveType GetBinaryOperatorType(PrimitiveType first, PrimitiveType second, string language) {
            var extension = GetLanguageExtension(language);
			return GetBinaryOperatorType(first, second, extension);
		}

		/// <summary>
		/// With no extension, or one without the hook, the result comes from
		/// PrimitiveTypeUtils.PromoteTypes on the two operand types.
		/// </summary>
		public PrimitiveType GetBinaryOperatorType(PrimitiveType first, PrimitiveType second, LanguageExtensionBase extension) {
			PrimitiveType result = PrimitiveType.Unknown;
			if (extension != null && extension.SupportsGetBinaryOperatorType)
				extension.OnGetBinaryOperatorType(first, second, ref result);
			else
				result = PrimitiveTypeUtils.PromoteTypes(first, second);
			return result;
		}

		public string GetBaseTypeName(string fullName) {
			return this.GetBaseTypeName(fullName, this.ActiveExtension);
		}
		public string GetBaseTypeName(string fullName, string language) {
			LanguageExtensionBase extension = GetLanguageExtension(language);
			return this.GetBaseTypeName(fullName, extension);
		}
		/// <summary>
		/// Uses the same extension hook as GetSimpleTypeName but does not strip at the type-access
		/// operator, so a name the hook leaves as "A.B" comes back as "A.B".
		/// </summary>
		public string GetBaseTypeName(string fullName, LanguageExtensionBase extension) {
			if (fullName == null || fullName.Length == 0)
				return string.Empty;

			if (extension == null)
				return fullName;

			string res = fullName;
			if ((extension != null) && extension.SupportsGetSimpleTypeName) {
				extension.OnGetSimpleTypeName(fullName, ref res);

				if (res == null)
					res = "";
			}
			return res;
		}

		public Hashtable GetBuiltInTypeWideningConversionTable() {
			return this.GetBuiltInTypeWideningConversionTable(this.ActiveExtension);
		}
		public Hashtable GetBuiltInTypeWideningConversionTable(string language) {
			return this.GetBuiltInTypeWideningConversionTable(language, false);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Hashtable GetBuiltInTypeWideningConversionTable(string language, bool skipLanguageMapping) {
			LanguageExtensionBase extension = GetLanguageExtension(language, skipLanguageMapping);
			return this.GetBuiltInTypeWideningConversionTable(extension);
		}
		/// <summary>
		/// Never returns null: an unsupported extension or a null answer from the hook gives a new
		/// empty table on each call, so changes a caller makes to it affect nobody else.
		/// </summary>
		public Hashtable GetBuiltInTypeWideningConversionTable(LanguageExtensionBase extension) {
			if (extension == null || !extension.SupportsGetBuiltInTypeWideningConversionTable)
				return new Hashtable();

			Hashtable result;
			extension.OnGetBuiltInTypeWideningConversionTable(out result);
			if (result == null)
				return new Hashtable();
			return result;
		}
		public Hashtable GetBuiltInTypeNarrowingConversionTable() {
			return this.GetBuiltInTypeNarrowingConversionTable(this.ActiveExtension);
		}
		public Hashtable GetBuiltInTypeNarrowingConversionTable(string language) {
			LanguageExtensionBase extension = GetLanguageExtension(language);
			return this.GetBuiltInTypeNarrowingConversionTable(extension);
		}
		/// <summary>
		/// Same contract as the widening table: always non-null, with a new empty table as the
		/// fallback.
		/// </summary>
		public Hashtable GetBuiltInTypeNarrowingConversionTable(LanguageExtensionBase extension) {
			if (extension == null || !extension.SupportsGetBuiltInTypeNarrowingConversionTable)
				return new Hashtable();

			Hashtable result;
			extension.OnGetBuiltInTypeNarrowingConversionTable(out result);
			if (result == null)
				return new Hashtable();
			return result;
		}
		public string GetFullTypeName(string simpleName) {
			return this.GetFullTypeName(simpleName, this.ActiveExtension);
		}
		public string GetFullTypeName(string simpleName, string language) {
			LanguageExtensionBase extension = GetLanguageExtension(language);
			return this.GetFullTypeName(simpleName, extension);
		}
		/// <summary>
		/// The name passes through unchanged unless the extension supports the hook; a null answer
		/// from the hook becomes an empty string.
		/// </summary>
		public string GetFullTypeName(string simpleName, LanguageExtensionBase extension) {
			string res = simpleName;
			if (extension != null && extension.SupportsGetFullTypeName) {
				extension.OnGetFullTypeName(simpleName, ref res);
				if (res == null)
					res = "";
			}
			return res;
		}
		/// <summary>
		/// Independent of language; the name comes from PrimitiveTypeUtils.
		/// </summary>
		public string GetFullTypeName(PrimitiveType type) {
			return PrimitiveTypeUtils.GetFullTypeName(type);
		}
		public string GetElementFullName(IElement element) {
			return this.GetElementFullName(element, this.ActiveExtension);
		}
		public string GetElementFullName(IElement element, string languageID) {
			LanguageExtensionBase extension = GetLanguageExtension(languageID);
			return this.GetElementFullName(element, extension);
		}
		/// <summary>
		/// element must be non-null, since FullName is read first. Type elements are replaced by a
		/// generated type reference, and that code is generated for the active language rather than
		/// the passed extension. If the extension supports the hook, its answer replaces the result
		/// entirely, with null turned into an empty string.
		/// </summary>
		public string GetElementFullName(IElement element, LanguageExtensionBase extension) {
			string res = element.FullName;

			if (element is ITypeElement) // produce qualified name if type is element
			{
				ITypeElement type = (ITypeElement)element;
				TypeReferenceExpression typeRef = SourceModelUtils.CreateTypeReference(type);
				res = GenerateElement(typeRef);
			}

			if (extension != null && extension.SupportsGetElementFullName) {
				extension.OnGetElementFullName(element, out res);
				if (res == null)
					res = string.Empty;
			}
			return res;
		}
		public string GetTypeSuffix(string type) {
			return GetTypeSuffix(null, type, this.Active);
		}
		public string GetTypeSuffix(Expression expression, string type) {
			return GetTypeSuffix(expression, type, this.Active);
		}
		public string GetTypeSuffix(string type, string language) {
			return GetTypeSuffix(null, type, language);
		}
		public string GetTypeSuffix(Expression expression, string type, string language) {
			LanguageExtensionBase extension = GetLanguageExtension(language);
			return GetTypeSuffix(expression, type, extension);
		}
		public string GetTypeSuffix(string type, LanguageExtensionBase extension) {
			return GetTypeSuffix(null, type, extension);
		}
		/// <summary>
		/// The type is first expanded to its full name through the same extension, then the suffix
		/// hook runs. The result is empty when the hook is unsupported or returns null.
		/// </summary>
		public string GetTypeSuffix(Expression expression, string type, LanguageExtensionBase extension) {
			string res = string.Empty;
			string fullTypeName = GetFullTypeName(type, extension);
			if (extension != null && extension.SupportsGetTypeSuffix) {
				extension.OnGetTypeSuffix(expression, fullTypeName, out res);
				if (res == null)
					res = "";
			}
			return res;
		}
		public string GetSimpleName(string name) {
			return this.GetSimpleName(name, this.Active);
		}
		public string GetSimpleName(string name, string language) {
			return this.GetSimpleName(name, GetLanguageExtension(language));
		}
		/// <summary>
		/// Tries the member-access, pointer-access and type-access operator lists in that order,
		/// and the first that shortens the name wins. A null or empty name, or a null extension,
		/// returns the name unchanged.
		/// </summary>
		public string GetSimpleName(string name, LanguageExtensionBase extension) {
			if (name == null || name.Length == 0 || extension == null)
				return name;

			string operators = extension.MemberAccessOperator;
			string result = CheckSimpleName(name, operators);
			if (result != name)
				return result;

			operators = extension.PointerAccessOperator;
			result = this.CheckSimpleName(name, operators);
			if (result != name)
				return result;

			operators = extension.TypeAccessOperator;
			result = this.CheckSimpleName(name, operators);
			if (result != name)
				return result;

			return name;
		}
		/// <summary>
		/// operators is a semicolon-separated list, and empty items are ignored. The operator whose
		/// last occurrence lies furthest right wins, and on equal positions the earlier item wins.
		/// For "a-&gt;b.c" with "-&gt;;." the dot at index 4 beats "-&gt;" at index 1, giving "c".
		/// No operator found returns the name; an operator at the last character returns an empty
		/// string.
		/// </summary>
		public string CheckSimpleName(string name, string operators) {
			if (name == null || name.Length == 0 || operators == null)
				return name;
			string[] ops = operators.Split(';');
			string operFound = string.Empty;
			int opPos = -1;
			int count = ops.Length;
			for (int i = 0; i < count; i++) {
				if (ops[i] == null || ops[i].Length == 0)
					continue;

				int p = name.LastIndexOf(ops[i]);
				if (p >= 0 && p > opPos) {
					opPos = p;
					operFound = ops[i];
				}
			}
			if (opPos < 0)
				return name;

			if (opPos >= (name.Length - 1))
				return string.Empty;
			return name.Substring(opPos + operFound.Length);
		}
		/// <summary>
		/// Resolves the language without mapping, then checks the simple form of the name, so
		/// "System.Int32" is tested as "Int32" when the extension's operator is ".".
		/// </summary>
		public bool IsBuiltInType(string typeName, string language) {
			LanguageExtensionBase extension = GetLanguageExtensionWithoutMapping(language);
			return this.IsBuiltInType(typeName, extension);
		}
		public bool IsBuiltInType(string typeName, LanguageExtensionBase extension) {
			bool isBuiltIn = false;
			string simpleTypeName = this.GetSimpleTypeName(typeName, extension);
			if (extension != null && extension.SupportsCheckBuiltInType)
				extension.OnCheckBuiltInType(simpleTypeName, ref isBuiltIn);
			return isBuiltIn;
		}
		public bool IsBuiltInType(string typeName) {
			return this.IsBuiltInType(typeName, this.ActiveExtension);
		}
		public bool IsNativeType(TypeDeclaration type, string languageID) {
			LanguageExtensionBase extension = GetLanguageExtension(languageID);
			return this.IsNativeType(type, extension);
		}
		/// <summary>
		/// False unless the extension supports the native-type check.
		/// </summary>
		public bool IsNativeType(TypeDeclaration type, LanguageExtensionBase extension) {
			if (extension == null || !extension.SupportsCheckNativeType)
				return false;

			return extension.OnCheckNativeType(type);
		}
		public bool IsNativeType(TypeDeclaration type) {
			return this.IsNativeType(type, this.ActiveExtension);
		}
		/// <summary>
		/// Returns false for a null type or a non-primitive expression. For a non-primitive type,
		/// only a null literal qualifies, and only when both the type's default initializer and the
		/// active language's null reference report "System.Void". For a primitive type, the literal
		/// kind must equal the type's kind. The default value is then compared with the literal's
		/// Value as text, so if the type's default is 0, a literal 0 qualifies and 1 does not.
		/// </summary>
		public bool IsDefaultPrimitiveValue(ITypeElement typeElement, IExpression expression) {
			if (typeElement == null)
				return false;

			IPrimitiveExpression primitive = expression as IPrimitiveExpression;
			if (primitive == null)
				return false;

			string typeName = typeElement.FullName;
			if (!PrimitiveTypeUtils.IsPrimitiveType(typeName)) {
				if (primitive.PrimitiveType == PrimitiveType.Null) {
					Expression realInitializer = DefaultValueGenerator.GetDefaultInitializerForType(typeElement);
					Expression nullReference = SolriNex.Language.GetNullReferenceExpression();
					return nullReference != null && realInitializer != null && nullReference.ExpressionTypeName == "System.Void" && realInitializer.ExpressionTypeName == "System.Void"; // types, which has no initializes (delegates, interfaces, enums)
				}
				return false;
			}

			PrimitiveType primitiveType = PrimitiveTypeUtils.ToPrimitiveType(typeName);
			// A type name that maps to Unknown accepts a null or unknown literal as its default;
			// any other literal falls through to the checks below.
			if (primitiveType == PrimitiveType.Unknown)
				if (primitive.PrimitiveType == PrimitiveType.Null || primitive.PrimitiveType == PrimitiveType.Unknown)
					return true;

			if (primitiveType == PrimitiveType.Void) {
				return primitive.PrimitiveType == PrimitiveType.Null;
			}

			if (primitiveType != primitive.PrimitiveType)
				return false;

			// After the equality check above, this is reached only when both kinds are Null, so it
			// returns true.
			if (primitiveType == PrimitiveType.Null || primitive.PrimitiveType == PrimitiveType.Null)
				return (primitiveType == primitive.PrimitiveType);

			object defValue = PrimitiveTypeUtils.GetDefaultValue(primitiveType);
			if (defValue == null)
				return false;
			return defValue.ToString() == primitive.Value.ToString();
		}
		/// <summary>
		/// Only Basic files have Option Strict, so other languages give false. A Basic element with
		/// no SourceFile counts as Off. The Infer and Explicit checks below follow the same rules.
		/// </summary>
		public bool IsOptionStrictOff(IElement element) {
			if (element == null)
				return false;

			string languageID = this.GetLanguageID(element);
			if (this.IsBasicLanguage(languageID) == false)
				return false;

			SourceFile fileNode = element.FirstFile as SourceFile;
			if (fileNode == null)
				return true;

			return fileNode.OptionStrict == OptionStrict.Off;
		}
		public bool IsOptionInferOff(IElement element) {
			if (element == null)
				return false;

			string languageID = this.GetLanguageID(element);
			if (this.IsBasicLanguage(languageID) == false)
				return false;

			SourceFile fileNode = element.FirstFile as SourceFile;
			if (fileNode == null)
				return true;

			return fileNode.OptionInfer == OptionInfer.Off;
		}
		public bool IsOptionExplicitOff(IElement element) {
			if (element == null)
				return false;

			string languageID = this.GetLanguageID(element);
			if (this.IsBasicLanguage(languageID) == false)
				return false;

			SourceFile fileNode = element.FirstFile as SourceFile;
			if (fileNode == null)
				return true;

			return fileNode.OptionExplicit == OptionExplicit.Off;
		}
		/// <summary>
		/// The extension comes from the file path's extension; a node that is not a SourceFile, or
		/// has no path, gives false.
		/// </summary>
		public bool SupportsFileBuildAction(ISourceFile fileNode) {
			LanguageExtensionBase extension = GetLanguageExtension(fileNode as SourceFile);
			return (extension != null) && this.SupportsFileBuildAction(extension);
		}
		public bool SupportsFileBuildAction(string language) {
			LanguageExtensionBase extension = GetLanguageExtension(language);
			return this.SupportsFileBuildAction(extension);
		}
		public bool SupportsFileBuildAction(LanguageExtensionBase extension) {
			return extension != null && extension.SupportsFileBuildAction;
		}
		public string GetOverloadableOperatorName(OperatorType op, int count) {
			return this.GetOverloadableOperatorName(op, count, this.ActiveExtension);
		}
		public string GetOverloadableOperatorName(OperatorType op, int count, string language) {
			return this.GetOverloadableOperatorName(op, count, GetLanguageExtension(language));
		}
		/// <summary>
		/// Empty unless the extension supports the hook; the count is passed through to the
		/// extension.
		/// </summary>
		public string GetOverloadableOperatorName(OperatorType op, int count, LanguageExtensionBase extension) {
			if (extension == null)
				return string.Empty;

			if (extension.SupportsGetOverloadableOperatorName == false)
				return string.Empty;

			return extension.OnGetOverloadableOperatorName(op, count);
		}
		public bool IsExtensionMethod(IMethodElement method) {
			return this.IsExtensionMethod(method, this.ActiveExtension);
		}
		public bool IsExtensionMethod(IMethodElement method, string languageID) {
			LanguageExtensionBase extension = GetLanguageExtension(languageID);
			return this.IsExtensionMethod(method, extension);
		}
		/// <summary>
		/// False with no extension or without support; the resolver overload below follows the same
		/// rule.
		/// </summary>
		public bool IsExtensionMethod(IMethodElement method, LanguageExtensionBase extension) {
			if (extension == null || extension.SupportsCheckExtensionMethod == false)
				return false;

			return extension.OnCheckExtensionMethod(method);
		}

		public bool IsExtensionMethod(ISourceTreeResolver resolver, IMethodElement method) {
			return this.IsExtensionMethod(resolver, method, this.ActiveExtension);
		}
		public bool IsExtensionMethod(ISourceTreeResolver resolver, IMethodElement method, string languageID) {
			LanguageExtensionBase extension = GetLanguageExtension(languageID);
			return this.IsExtensionMethod(resolver, method, extension);
		}
		public bool IsExtensionMethod(ISourceTreeResolver resolver, IMethodElement method, LanguageExtensionBase extension) {
			if (extension == null || extension.SupportsCheckExtensionMethod == false)
				return false;

			return extension.OnCheckExtensionMethod(resolver, method);
		}

        public bool IsQualifiedName(string name) { return IsQualifiedName(name, Active); }

		public bool IsQualifiedName(string name, string language) {
			return IsQualifiedName(name, GetLanguageExtension(language));
		}
		/// <summary>
		/// Only the member-access operator list is checked, so a name containing only a pointer- or
		/// type-access operator is not qualified.
		/// </summary>
		public bool IsQualifiedName(string name, LanguageExtensionBase extension) {
			if (name == null || name.Length == 0 || extension == null)
				return false;


			string operators = extension.MemberAccessOperator;
			return this.CheckQualifiedName(name, operators);
		}
		/// <summary>
		/// True when any listed operator occurs anywhere in the name, even at the start, as in
		/// ".a".
		/// </summary>
		public bool CheckQualifiedName(string name, string operators) {
			if (name == null || name.Length == 0 || operators == null)
				return false;
			string[] ops = operators.Split(';');
			int count = ops.Length;
			for (int i = 0; i < count; i++) {
				if (ops[i] == null || ops[i].Length == 0)
					continue;

				int p = name.IndexOf(ops[i]);
				if (p >= 0)
					return true;
			}
			return false;
		}
		public Expression GetDefaultValueExpression(PrimitiveExpression primitive) {
			return this.GetDefaultValueExpression(primitive, this.Active);
		}
		public Expression GetDefaultValueExpression(PrimitiveExpression primitive, string language) {
			LanguageExtensionBase ext = this.GetLanguageExtension(language);
			return this.GetDefaultValueExpression(primitive, ext);
		}
		/// <summary>
		/// Falls back to the primitive passed in when the extension gives nothing, so the result is
		/// never null for a non-null input.
		/// </summary>
		public Expression GetDefaultValueExpression(PrimitiveExpression primitive, LanguageExtensionBase extension) {
			if (extension != null && extension.SupportsGetDefaultValueExpression) {
				Expression res;
				extension.OnGetDefaultValueExpression(primitive, out res);
				if (res != null)
					return res;
			}
			return primitive;
		}
		/// <summary>
		/// The case rule comes from the active extension, and with none active the comparison
		/// ignores case. Invariant culture keeps the result independent of the user's locale.
		/// </summary>
		public bool IdentifiersMatch(string identifier1, string identifier2) {
			return string.Compare(identifier1, identifier2, !this.IsCaseSensitive, CultureInfo.InvariantCulture) == 0;
		}
		/// <summary>
		/// Compares simple names, so "System.String" and "String" match when the active extension's
		/// operator is "."; with no extension active both names are compared in full.
		/// </summary>
		public bool TypesMatch(string type1, string type2) {
			return this.IdentifiersMatch(this.GetSimpleTypeName(type1), this.GetSimpleTypeName(type2));
		}
		/// <summary>
		/// Splits at the first operator occurrence only when it is after index 0. With ".", "a.b.c"
		/// returns "a" and leaves "b.c". A name with no operator, or one starting with it, is
		/// returned whole and the reference is set to an empty string.
		/// </summary>
		public string ExtractFirstIdentifier(ref string qualifiedName) {
			string ops = this.MemberAccessOperator;
			string result;
			if (ops != "") {
				int p = qualifiedName.IndexOf(ops);
				if (p > 0) {
					result = qualifiedName.Substring(0, p);
					qualifiedName = qualifiedName.Substring(p + 1);
					return result;
				}
			}
			result = qualifiedName;
			qualifiedName = "";
			return result;
		}
		public bool GetVisibility(MemberVisibility visibility, out string name) {
			return this.GetVisibility(visibility, this.Active, out name);
		}
		public bool GetVisibility(MemberVisibility visibility, string language, out string name) {
			LanguageExtensionBase extension = GetLanguageExtension(language);
			return this.GetVisibility(visibility, extension, out name);
		}
		/// <summary>
		/// The return value says whether the extension supports the visibility, and the out name is
		/// an empty string when no extension is given.
		/// </summary>
		public bool GetVisibility(MemberVisibility visibility, LanguageExtensionBase extension, out string name) {
			bool support = false;
			string res = "";

			if (extension != null)
				extension.OnGetVisibility(visibility, ref res, ref support);

			name = res;
			return support;
		}

		public string StatementTerminator {
			get { 
				if (this._ActiveExtension != null)
					return this._ActiveExtension.StatementTerminator;
				return "";
			}
		}

		public string GetUsingDirective(string namespaceName) {
			return this.GetUsingDirective(namespaceName, this._ActiveExtension);
		}
		public string GetUsingDirective(string namespaceName, string language) {
			return this.GetUsingDirective(namespaceName, this.GetLanguageExtension(language));
		}
		/// <summary>
		/// Empty when no extension is given; the extension formats the directive text.
		/// </summary>
		public string GetUsingDirective(string namespaceName, LanguageExtensionBase extension) {
			string result = "";
			if (extension != null)
				extension.OnFormatUsingDirective(namespaceName, ref result);
			return result;
		}
		public string GetImportsStatement(string namespaceName) {
			return GetUsingDirective(namespaceName);
		}
		/// <summary>
		/// Null language or value throws ArgumentNullException; with no extension for the language
		/// the value comes back unescaped. The overload below uses the active extension directly,
		/// with no mapping.
		/// </summary>
		public string GetEscapedString(string language, string value, bool isVerbatim) {
			if (language == null)
				throw new ArgumentNullException("language");
			if (value == null)
				throw new ArgumentNullException("value");

			string result = value;
			LanguageExtensionBase extension = GetLanguageExtension(language);
			if (extension != null)
				extension.OnGetEscapedString(value, isVerbatim, ref result);

			return result;
		}
		public string GetEscapedString(string value, bool isVerbatim) {
			if (value == null)
				throw new ArgumentNullException("value");

			string result = value;
			if (this._ActiveExtension != null)
				this._ActiveExtension.OnGetEscapedString(value, isVerbatim, ref result);

			return result;
		}
		/// <summary>
		/// Header and footer come from one extension call; the footer getter passes an empty
		/// caption.
		/// </summary>
		public string GetRegionHeader(string caption) {
			string header;
			string footer;
			GetRegionHeaderAndFooter(caption, out header, out footer);
			return header;
		}
		public string GetRegionFooter() {
			string header;
			string footer;
			GetRegionHeaderAndFooter("", out header, out footer);
			return footer;
		}
		public void ChangeElementSectionVisibility(AccessSpecifiedElement element, MemberVisibility newVisibility) {
			if (this._ActiveExtension != null)
				this._ActiveExtension.OnChangeElementSectionVisibility(element, newVisibility);
		}
		public void GetRegionHeaderAndFooter(string caption, out string header, out string footer) {
			header = "";
			footer = "";
			if (this._ActiveExtension != null)
				this._ActiveExtension.OnFormatRegion(caption, ref header, ref footer);
		}
		public string GetContinueStatement() {
			return this.GetContinueStatement(Active);
		}
		public string GetContinueStatement(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.GetContinueStatement(extension);
		}
		/// <summary>
		/// Empty unless the extension supports the hook; the sealed-keyword trio below follows the
		/// same rule.
		/// </summary>
		public string GetContinueStatement(LanguageExtensionBase language) {
			if (language != null && language.SupportsGetContinueStatement) {
				return language.OnGetContinueStatement();
			}
			return string.Empty;
		}
		public string GetSealedKeyword() {
			return this.GetSealedKeyword(Active);
		}
		public string GetSealedKeyword(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.GetSealedKeyword(extension);
		}
		public string GetSealedKeyword(LanguageExtensionBase language) {
			if (language != null && language.SupportsGetSealedKeyword) {
				return language.OnGetSealedKeyword();
			}
			return string.Empty;
		}
		/// <summary>
		/// Each Supports… trio from here on follows one pattern. The form with no arguments uses
		/// the active language, the string form resolves the ID, with an optional skip of mapping
		/// in some, and the extension form returns false for a null extension.
		/// </summary>
		public bool SupportsAutoImplementedPropertyAccessorVisibility() {
			return this.SupportsAutoImplementedPropertyAccessorVisibility(Active);
		}
		public bool SupportsAutoImplementedPropertyAccessorVisibility(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.SupportsAutoImplementedPropertyAccessorVisibility(extension);
		}
		public bool SupportsAutoImplementedPropertyAccessorVisibility(LanguageExtensionBase language) {
			return language != null && language.SupportsAutoImplementedPropertyAccessorVisibility;
		}
        public bool SupportsNestedNamespaceSearch() { return SupportsNestedNamespaceSearch(Active); }
        public bool SupportsNestedNamespaceSearch(string language) {
            var extension = GetLanguageExtension(language);
            return SupportsNestedNamespaceSearch(extension);
        }
        public bool SupportsNestedNamespaceSearch(LanguageExtensionBase language) { return (language != null) && language.SupportsNestedNamespaceSearch; }
        public bool SupportsTypes() { return SupportsTypes(Active); }
        public bool SupportsTypes(string language) { return SupportsTypes(language, false); }
        [EditorBrowsable(EditorBrowsableState.Never)]
		public bool SupportsTypes(string language, bool skipLanguageMapping) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language, skipLanguageMapping);
			return this.SupportsTypes(extension);
		}
		public bool SupportsTypes(LanguageExtensionBase language) {
            return ((language != null) && language.SupportsTypes);
		}
        public bool SupportsRootNamespace() { return SupportsRootNamespace(Active); }
        public bool SupportsRootNamespace(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.SupportsRootNamespace(extension);
		}
        public bool SupportsRootNamespace(LanguageExtensionBase language) { return (language != null) && language.SupportsRootNamespace; }
        public bool SupportsParenslessCalls() { return SupportsParenslessCalls(Active); }
        public bool SupportsParenslessCalls(string language) { return SupportsParenslessCalls(language, false); }
        [EditorBrowsable(EditorBrowsableState.Never)]
		public bool SupportsParenslessCalls(string language, bool skipLanguageMapping) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language, skipLanguageMapping);
			return this.SupportsParenslessCalls(extension);
        }
        public bool SupportsParenslessCalls(LanguageExtensionBase language) { return (language != null) && language.SupportsParenslessCalls; }
        public bool SupportsMultiLineComments() { return SupportsMultiLineComments(Active); }
        public bool SupportsMultiLineComments(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.SupportsMultiLineComments(extension);
		}
        public bool SupportsMultiLineComments(LanguageExtensionBase language) { return (language != null) && language.SupportsMultiLineComments; }
		public bool SupportsObjectCreationFromMethod() {
			return SupportsObjectCreationFromMethod(this.Active);
		}
		public bool SupportsObjectCreationFromMethod(string language) {
			return this.SupportsObjectCreationFromMethod(language, false);
		}
		public bool SupportsObjectCreationFromMethod(string language, bool skipLanguageMapping) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language, skipLanguageMapping);
			return this.SupportsObjectCreationFromMethod(extension);
		}
		public bool SupportsObjectCreationFromMethod(LanguageExtensionBase language) {
			return language != null && language.SupportsObjectCreationFromMethod;
		}
        public bool SupportsRootMembers() { return SupportsRootMembers(Active); }
        [EditorBrowsable(EditorBrowsableState.Never)]
		public bool SupportsRootMembers(string language, bool skipLanguageMapping) {
			return this.SupportsRootMembers(this.GetLanguageExtension(language, skipLanguageMapping));
		}
        public bool SupportsRootMembers(string language) { return SupportsRootMembers(language, false); }
        public bool SupportsRootMembers(LanguageExtensionBase language) { return (language != null) && language.SupportsRootMembers; }
        public bool SupportsOutParameters() { return SupportsOutParameters(this.Active); }
        public bool SupportsOutParameters(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.SupportsOutParameters(extension);
		}
        public bool SupportsOutParameters(LanguageExtensionBase language) { return (language != null) && language.SupportsOutParameters; }
        public bool SupportsImplicitImplementationRename() { return SupportsImplicitImplementationRename(this.Active); }
        public bool SupportsImplicitImplementationRename(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.SupportsImplicitImplementationRename(extension);
		}
        public bool SupportsImplicitImplementationRename(LanguageExtensionBase language) { return (language != null) && language.SupportsImplicitImplementationRename; }
        /// <summary>
        /// Reads the document language, not the caret language, so a caret inside an embedded block
        /// still checks the host document's extension; ehCaretMoved depends on this.
        /// </summary>
        public bool SupportsNestedLanguages() { return this.SupportsNestedLanguages(_DocumentLanguageID); }
        public bool SupportsNestedLanguages(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.SupportsNestedLanguages(extension);
		}
        public bool SupportsNestedLanguages(LanguageExtensionBase language) { return (language != null) && language.SupportsNestedLanguages; }
        public bool SupportsMacroses() { return SupportsMacroses(this.Active); }
        public bool SupportsMacroses(string language) {
			LanguageExtensionBase extension = GetLanguageExtension(language);
			return this.SupportsMacroses(extension);
        }
        public bool SupportsMacroses(LanguageExtensionBase language) { return (language != null) && language.SupportsMacroses; }
        public bool HasSerialMembersOrder() { return this.HasSerialMembersOrder(this.Active); }
        public bool HasSerialMembersOrder(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.HasSerialMembersOrder(extension);
		}
        public bool HasSerialMembersOrder(LanguageExtensionBase language) { return (language != null) && language.HasSerialMembersOrder; }
        public bool CheckBaseMemberVirtualModifier() { return this.CheckBaseMemberVirtualModifier(this.Active); }
        public bool CheckBaseMemberVirtualModifier(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.CheckBaseMemberVirtualModifier(extension);
		}
        public bool CheckBaseMemberVirtualModifier(LanguageExtensionBase language) { return (language != null) && language.CheckBaseMemberVirtualModifier; }
		/// <summary>
		/// Decided only by the host version, whatever the language.
		/// </summary>
		public bool HasManagedPointers() {
			return ParserServices.VSSettingsService.VersionGreaterThan((DevExpress.ZenmeRix.Common.VisualStudioVersion)VisualStudioVersion.VS2002);
		}
        public bool DeclaresTypeBeforeName() { return this.DeclaresTypeBeforeName(this.Active); }
        public bool DeclaresTypeBeforeName(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.DeclaresTypeBeforeName(extension);
		}
        public bool DeclaresTypeBeforeName(LanguageExtensionBase language) { return (language != null) && language.DeclaresTypeBeforeName; }
        public bool SupportsDecoupledForeachDeclaration() { return this.SupportsDecoupledForeachDeclaration(this.Active); }
        public bool SupportsDecoupledForeachDeclaration(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.SupportsDecoupledForeachDeclaration(extension);
		}
        public bool SupportsDecoupledForeachDeclaration(LanguageExtensionBase language) { return (language != null) && language.SupportsDecoupledForeachDeclaration; }
        public bool SupportsPrototypesAndImplementations() { return this.SupportsPrototypesAndImplementations(this.Active); }
        public bool SupportsPrototypesAndImplementations(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.SupportsPrototypesAndImplementations(extension);
		}
        public bool SupportsPrototypesAndImplementations(LanguageExtensionBase language) { return (language != null) && language.SupportsPrototypesAndImplementations; }
        /// <summary>
        /// Also decided only by the host version.
        /// </summary>
        public bool SupportsPartialClasses() { return SolriNex.VSSettings.VersionAtLeast(VisualStudioVersion.VS2005); }
        public bool SupportsImplicitPointers() { return SupportsImplicitPointers(this.Active); }
        public bool SupportsImplicitPointers(string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.SupportsImplicitPointers(extension);
		}
        public bool SupportsImplicitPointers(LanguageExtensionBase language) { return (language != null) && language.SupportsImplicitPointers; }
        public string AddTypeSuffix(LanguageElement element, string fullTypeName) {
			return this.AddTypeSuffix(this.Active, element, fullTypeName);
		}
		public string AddTypeSuffix(string language, LanguageElement element, string fullTypeName) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.AddTypeSuffix(extension, element, fullTypeName);
		}
		/// <summary>
		/// With no extension, or without the hook, the type name is returned unchanged.
		/// </summary>
		public string AddTypeSuffix(LanguageExtensionBase language, LanguageElement element, string fullTypeName) {
			if (language == null || !language.SupportsAddTypeSuffix)
				return fullTypeName;
			return language.OnAddTypeSuffix(element, fullTypeName);
		}
		/// <summary>
		/// A cached parser is returned directly. Otherwise the mapped extension supplies one,
		/// cached under that extension's own LanguageID. When mapping redirects to JavaScript, the
		/// cache key is JavaScript's ID, so a later request for the original ID does the extension
		/// lookup again.
		/// </summary>
		public ParserBase GetParserFromLanguageID(string languageID) {
			if (languageID == null || languageID.Length == 0)
				return null;

			ParserBase result;

			lock (GetParserLock) {
				if (Parsers.ContainsKey(languageID)) {
					result = (ParserBase)Parsers[languageID];
				} else {
					LanguageExtensionBase ext = this.GetLanguageExtension(languageID);
					result = this.GetParserFromExtension(ext);
				}
			}
			return result;
		}
		/// <summary>
		/// Goes through the mapped extension each time and leaves the parser cache untouched.
		/// </summary>
		public ParserBase CreateParserFromLanguageID(string languageID) {
			if (languageID == null || languageID.Length == 0)
				return null;

			LanguageExtensionBase extension = this.GetLanguageExtension(languageID);
			return this.CreateParserFromExtension(extension);
		}

		/// <summary>
		/// The extension is lower-cased first. When any parser has been registered, only registered
		/// parsers are consulted and a miss returns null. Otherwise the active extension is tried
		/// first if it accepts the extension, which avoids a table lookup, and then the
		/// file-extension table.
		/// </summary>
		public ParserBase GetParserFromFileExt(string fileExt) {
			if (fileExt == null || fileExt.Length == 0)
				return null;
			fileExt = fileExt.ToLower();

			ParserBase result;

			lock (GetParserLock) {
				if (this.RegisteredParsers != null && this.RegisteredParsers.Length > 0) {
					result = this.GetRegisteredParserFromFileExt(fileExt);
				} else {
					if (_ActiveExtension != null && this._ActiveExtension.SupportsFileExtension(fileExt))
						result = this.GetParserFromExtension(this._ActiveExtension);
					else {
						LanguageExtensionBase ext = this.GetLanguageExtensionFromFileExt(fileExt);
						if (ext == null)
							result = null;
						else
							result = this.GetParserFromExtension(ext);
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Null unless the active extension supports CodeDom; the string overload below resolves
		/// the language first.
		/// </summary>
		public CodeDomProvider GetActiveCodeDomProvider() {
			CodeDomProvider result = null;
			if (_ActiveExtension != null && _ActiveExtension.SupportsCodeDomProvider)
				_ActiveExtension.OnGetCodeDomProvider(ref result);
			return result;
		}
		public CodeDomProvider GetCodeDomProvider(string language) {
			CodeDomProvider result = null;
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			if (extension != null && extension.SupportsCodeDomProvider)
				extension.OnGetCodeDomProvider(ref result);
			return result;
		}
        /// <summary>
        /// Uses the cached parser for the language, so a language without a parser has no
        /// expression parser either.
        /// </summary>
        public ExpressionParserBase GetExpressionParser(string languageID) {
			ParserBase parser = this.GetParserFromLanguageID(languageID);
			if ((parser != null) && (parser.ExpressionParser != null))
				return parser.ExpressionParser;
			return null;
		}
		public ExpressionParserBase GetActiveExpressionParser() {
			return this.GetExpressionParser(this.Active);
		}
		/// <summary>
		/// Null unless the extension supports code generation.
		/// </summary>
		public CodeGen GetCodeGenerator(LanguageExtensionBase extension) {
			if (extension == null)
				return null;

			CodeGen result = null;
			if (extension.SupportsCodeGeneration)
				extension.OnGetCodeGenerator(ref result);
			return result;
		}
		public CodeGen GetCodeGenerator(string languageID) {
			return this.GetCodeGenerator(this.GetLanguageExtension(languageID));
		}
		public CodeGen GetActiveCodeGenerator() {
			return this.GetCodeGenerator(this.ActiveExtension);
		}
		public string GetIdentifierFromKeyword(string keyword) {
			return this.GetIdentifierFromKeyword(keyword, this.ActiveExtension);
		}
		public string GetIdentifierFromKeyword(string keyword, string languageID) {
			return this.GetIdentifierFromKeyword(keyword, this.GetLanguageExtension(languageID));
		}
		/// <summary>
		/// A null extension gives null, not the keyword; an extension without the hook returns the
		/// keyword unchanged.
		/// </summary>
		public string GetIdentifierFromKeyword(string keyword, LanguageExtensionBase extension) {
			if (extension == null)
				return null;

			if (extension.SupportsIdentifierFromKeyword)
				extension.OnGetIdentifierFromKeyword(ref keyword);

			return keyword;
		}
		public string GetImplementsCode(Interface element, Member member, bool isFirstImplement) {
			return this.GetImplementsCode(element, member, isFirstImplement, this.ActiveExtension);
		}
		public string GetImplementsCode(Interface element, Member member, bool isFirstImplement, string languageID) {
			return this.GetImplementsCode(element, member, isFirstImplement, this.GetLanguageExtension(languageID));
		}
		/// <summary>
		/// Empty for a null extension or one without the hook.
		/// </summary>
		public string GetImplementsCode(Interface element, Member member, bool isFirstImplement, LanguageExtensionBase extension) {
			string result = string.Empty;
			if (extension == null)
				return result;

			if (extension.SupportsGetImplementsCode)
				extension.OnGetImplementsCode(element, member, isFirstImplement, out result);

			return result;
		}
		public string GetHexadecimalValuePresentation(byte value) {
			return this.GetHexadecimalValuePresentation(value, this.ActiveExtension);
		}
		public string GetHexadecimalValuePresentation(byte value, string languageId) {
			return this.GetHexadecimalValuePresentation(value, this.GetLanguageExtension(languageId));
		}
		/// <summary>
		/// Empty for a null extension or one without the hook.
		/// </summary>
		string GetHexadecimalValuePresentation(byte value, LanguageExtensionBase extension) {
			string result = string.Empty;
			if (extension == null)
				return result;

			if (extension.SupportsGetHexadecimalValuePresentation)
				extension.OnGetHexadecimalValuePresentation(value, out result);

			return result;
		}
		/// <summary>
		/// The override builder wins even for a null extension. Otherwise a null extension gives
		/// null, and an extension that lacks code generation or answers null gets a plain
		/// ElementBuilder.
		/// </summary>
		public ElementBuilder GetElementBuilder(LanguageExtensionBase extension) {
			if (_OverrideElementBuilder != null)
				return _OverrideElementBuilder;

			if (extension == null)
				return null;

			ElementBuilder result = null;
			if (extension.SupportsCodeGeneration)
				extension.OnGetElementBuilder(ref result);

			if (result == null)
				result = new ElementBuilder();

			return result;
		}
		public ElementBuilder GetElementBuilder(string languageID) {
			return this.GetElementBuilder(this.GetLanguageExtension(languageID));
		}
		public ElementBuilder GetActiveElementBuilder() {
			return this.GetElementBuilder(this.ActiveExtension);
		}
		/// <summary>
		/// Empty string for a null extension; otherwise the extension's own value.
		/// </summary>
		public string GetVariableModifier(LanguageExtensionBase extension) {
			if (extension == null)
				return string.Empty;

			return extension.VariableModifier;
		}
		public string GetVariableModifier(string languageID) {
			return this.GetVariableModifier(this.GetLanguageExtension(languageID));
		}
		public string GetVariableModifier() {
			return this.GetVariableModifier(this.ActiveExtension);
		}

		/// <summary>
		/// Class, struct, union and interface kinds, in their managed and native forms, map to
		/// fixed words, and a namespace maps to "module". A null type or any other kind gives
		/// "type".
		/// </summary>
		public string GetTypeKindKeyword(TypeDeclaration type) {
			string CTypeKind = "type";
			if (type == null)
				return CTypeKind;

			if (type.ElementType == LanguageElementType.Class ||
				(type.ElementType == LanguageElementType.ManagedClass) ||
				(type.ElementType == LanguageElementType.NativeClass))
				return "class";

			if (type.ElementType == LanguageElementType.Struct ||
				(type.ElementType == LanguageElementType.ManagedStructure) ||
				(type.ElementType == LanguageElementType.NativeStructure))
				return "structure";

			if (type.ElementType == LanguageElementType.Union)
				return "union";

			if (type.ElementType == LanguageElementType.Interface ||
				(type.ElementType == LanguageElementType.ManagedInterface) ||
				(type.ElementType == LanguageElementType.NativeInterface))
					return "interface";

			if (type.ElementType == LanguageElementType.Namespace)
				return "module";

			return CTypeKind;
		}
		public string GetMacroExpansion(SourceFile file, TextDocument document, SourceRange range) {
			return this.GetMacroExpansion(file, document, range, this.ActiveExtension);
		}
		public string GetMacroExpansion(SourceFile file, TextDocument document, SourceRange range, string languageID) {
			return this.GetMacroExpansion(file, document, range, this.GetLanguageExtension(languageID));
		}
		/// <summary>
		/// Empty when the file or document is null, or the extension lacks the hook; the range is
		/// passed through to the extension.
		/// </summary>
		public string GetMacroExpansion(SourceFile file, TextDocument document, SourceRange range, LanguageExtensionBase extension) {
			string result = string.Empty;
			if (file == null || document == null)
				return result;

			if (extension != null && extension.SupportsGetMacroExpansion)
				extension.OnGetMacroExpansion(file, document, range, ref result);

			return result;
		}
		public Expression GetTypeParameterInitializer(string name) {
			return this.GetTypeParameterInitializer(name, this.ActiveExtension);
		}
		public Expression GetTypeParameterInitializer(string name, string languageID) {
			return this.GetTypeParameterInitializer(name, this.GetLanguageExtension(languageID));
		}
		/// <summary>
		/// Null unless the extension supports the hook.
		/// </summary>
		public Expression GetTypeParameterInitializer(string name, LanguageExtensionBase extension) {
			Expression result = null;
			if (extension != null && extension.SupportsGetTypeParameterInitializer)
				extension.OnGetTypeParameterInitializer(name, ref result);
			return result;
		}
		public Expression GetNullReferenceExpression() {
			return this.GetNullReferenceExpression(this.ActiveExtension);
		}
		public Expression GetNullReferenceExpression(string languageID) {
			return this.GetNullReferenceExpression(this.GetLanguageExtension(languageID));
		}
		/// <summary>
		/// Null for a null extension. An extension without the hook gets a primitive expression
		/// with a null value and kind Null.
		/// </summary>
		public Expression GetNullReferenceExpression(LanguageExtensionBase extension) {
			if (extension == null)
				return null;

			Expression nullRef = null;
			if (extension.SupportsGetNullReferenceExpression)
				extension.OnGetNullReferenceExpression(ref nullRef);
			else {
				nullRef = new PrimitiveExpression(null);
				((PrimitiveExpression)nullRef).PrimitiveType = PrimitiveType.Null;
			}
			return nullRef;
		}
		public TypeReferenceExpression GetObjectTypeReferenceExpression() {
			return this.GetObjectTypeReferenceExpression(this.ActiveExtension);
		}
		public TypeReferenceExpression GetObjectTypeReferenceExpression(string languageID) {
			return this.GetObjectTypeReferenceExpression(this.GetLanguageExtension(languageID));
		}
		/// <summary>
		/// The same support flag as GetNullReferenceExpression decides whether the extension is
		/// asked; otherwise a reference to "System.Object" is built.
		/// </summary>
		public TypeReferenceExpression GetObjectTypeReferenceExpression(LanguageExtensionBase extension) {
			if (extension == null)
				return null;

			TypeReferenceExpression objType = null;
			if (extension.SupportsGetNullReferenceExpression)
				extension.OnGetObjectTypeReferenceExpression(ref objType);
			else {
				objType = new TypeReferenceExpression("System.Object");
			}
			return objType;
		}
		/// <summary>
		/// Null unless the extension supports expression code generation; the active form below
		/// resolves Active through the mapping.
		/// </summary>
		public ExpressionCodeGenBase GetExpressionCodeGenerator(LanguageExtensionBase extension) {
			if (extension == null)
				return null;

			ExpressionCodeGenBase result = null;
			if (extension.SupportsExpressionCodeGeneration)
				extension.OnGetExpressionCodeGenerator(ref result);
			return result;
		}
		public ExpressionCodeGenBase GetExpressionCodeGenerator(string languageID) {
			LanguageExtensionBase extension = this.GetLanguageExtension(languageID);
			return this.GetExpressionCodeGenerator(extension);
		}
		public ExpressionCodeGenBase GetActiveExpressionCodeGenerator() {
			return this.GetExpressionCodeGenerator(this.Active);
		}
		/// <summary>
		/// Null unless the extension supports XML code generation.
		/// </summary>
		public XmlCodeGenBase GetXmlCodeGenerator(LanguageExtensionBase extension) {
			if (extension == null)
				return null;
			XmlCodeGenBase result = null;
			if (extension.SupportsXmlCodeGeneration)
				extension.OnGetXmlCodeGenerator(ref result);
			return result;
		}
		public XmlCodeGenBase GetXmlCodeGenerator(string languageID) {
			LanguageExtensionBase extension = this.GetLanguageExtension(languageID);
			return this.GetXmlCodeGenerator(extension);
		}
		/// <summary>
		/// Null unless the extension supports element code generation; the element is passed to the
		/// extension.
		/// </summary>
		public LanguageElementCodeGenBase GetLanguageElementCodeGenerator(LanguageElement element, LanguageExtensionBase extension) {
			if (extension == null)
				return null;
			LanguageElementCodeGenBase result = null;
			if (extension.SupportsLanguageElementCodeGeneration)
				extension.OnGetLanguageElementCodeGenerator(element, ref result);
			return result;
		}
		public LanguageElementCodeGenBase GetLanguageElementCodeGenerator(LanguageElement element, string languageID) {
			LanguageExtensionBase extension = this.GetLanguageExtension(languageID);
			return this.GetLanguageElementCodeGenerator(element, extension);
		}
		public System.Collections.Specialized.StringCollection GetDefaultAssemblyReferences(string language) {
			LanguageExtensionBase extension = GetLanguageExtension(language);
			return GetDefaultAssemblyReferences(extension);
		}
		/// <summary>
		/// A null extension gives null, while an extension without the hook gives an empty
		/// collection.
		/// </summary>
		public System.Collections.Specialized.StringCollection GetDefaultAssemblyReferences(LanguageExtensionBase extension) {
			System.Collections.Specialized.StringCollection result = new System.Collections.Specialized.StringCollection();
			if (extension == null)
				return null;
			if (extension.SupportsDefaultAssemblyReferences)
				extension.OnGetDefaultAssemblyReferences(ref result);
			return result;
		}
		/// <summary>
		/// The args object is always returned, and only an active extension fills it in.
		/// </summary>
		public BlockInformationArgs GetBlockNecessityInformation(ParentingStatement statement) {
			BlockInformationArgs args = new BlockInformationArgs();
			if (this._ActiveExtension != null)
				this._ActiveExtension.OnGetBlockNecessityInformation(statement, args);
			return args;
		}
		public void GetCodeBlockStart(LanguageElement element, ref SourcePoint start) {
			if (this._ActiveExtension != null)
				this._ActiveExtension.OnGetCodeBlockStart(element, ref start);
		}
		/// <summary>
		/// Stays SourcePoint.Empty unless the active extension moves it.
		/// </summary>
		public SourcePoint GetCodeBlockStart(LanguageElement element) {
			SourcePoint start = SourcePoint.Empty;
			this.GetCodeBlockStart(element, ref start);
			return start;
		}
        /// <summary>
        /// The list is empty unless the active extension supports remove ranges and fills it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
		public ArrayList GetVariableRemoveRanges(Variable variable) {
			ArrayList ranges = new ArrayList();
			if (this._ActiveExtension != null && this._ActiveExtension.SupportsVariableRemoveRanges)
				this._ActiveExtension.OnGetVariableRemoveRange(variable, ranges);
			return ranges;
		}
        /// <summary>
        /// A null element throws even when no extension is active; otherwise the element is
        /// collapsible only if the extension supports folding and says so.
        /// </summary>
        public bool IsCollapsible(LanguageElement element) {
            if (element == null)
                throw new ArgumentNullException("element");
            return ((this._ActiveExtension != null) &&
                this._ActiveExtension.SupportsCodeFolding &&
                this._ActiveExtension.OnGetLanguageElementIsCollapsible(element));

        }
        /// <summary>
        /// A null element throws; without folding support the range is SourceRange.Empty.
        /// </summary>
        public SourceRange GetCollapsibleRange(LanguageElement element) {
            if (element == null)
                throw new ArgumentNullException("element");
            if ((this._ActiveExtension != null) &&
                this._ActiveExtension.SupportsCodeFolding)
                return this._ActiveExtension.OnGetLanguageElementCollapsibleRange(element);
            return SourceRange.Empty;
        }
		
		/// <summary>
		/// The extension's own null-check expression wins. Otherwise an "== null" comparison is
		/// built from an element reference to the name and the active language's null reference.
		/// </summary>
		public Expression GetNullCheck(string valueName) {
			LanguageExtensionBase extension = this.ActiveExtension;
			Expression nullCheckExpression;
			if (extension != null) {
				extension.OnGetNullCheckExpression(valueName, out nullCheckExpression);
				if (nullCheckExpression != null)
					return nullCheckExpression;
			}

			ElementReferenceExpression vn = new ElementReferenceExpression(valueName);
			Expression nullVal = this.GetNullReferenceExpression();
			return new RelationalOperation(vn, RelationalOperator.Equal, nullVal);
		}


        public LanguageElement ParseActiveDocument() {
            TextDocument activeTextDocument = SolriNex.Documents.ActiveTextDocument;
            return this.Parse(activeTextDocument);
        }
        /// <summary>
        /// Reads the postponed-parsing setting and passes it to the bool overload.
        /// </summary>
        public LanguageElement Parse(TextDocument textDoc) {
			bool postponedParse = SolriNex.Source.UsePostponedParsing;
			return this.Parse(textDoc, postponedParse);
		}
		/// <summary>
		/// The region, string and compiler-directive lists come from the context's source file.
		/// </summary>
		public LanguageElement Parse(LanguageElement context, TextDocument textDoc, SourceRange range) {
			RegionDirective regionDirectives;
			TextStringCollection strings;
			CompilerDirective asDirectives;
			context.GetSourceFileSupportLists(out regionDirectives, out strings, out asDirectives);
			return this.Parse(context, regionDirectives, strings, asDirectives, textDoc, range);
		}
		public LanguageElement Parse(ParserContext parserContext) {
			bool postponedParse = SolriNex.Source.UsePostponedParsing;
			return this.Parse(parserContext, postponedParse);
		}
		public LanguageElement Parse(LanguageElement context, RegionDirective regionDirectives, TextStringCollection strings, CompilerDirective compilerDirectives, SourceRange range) {
			return this.Parse(context, regionDirectives, strings, compilerDirectives, SolriNex.Documents.ActiveTextDocument, range);
		}
		public LanguageElement Parse(LanguageElement context, SourceRange range) {
			return this.Parse(context, SolriNex.Documents.ActiveTextDocument, range);
		}
        /// <summary>
        /// Turns the bool into the three-state option; the range overload passes Undefined instead.
        /// </summary>
        public LanguageElement Parse(ParserContext parserContext, bool postponedParse) {
			PostponedParseOption option = PostponedParseOption.Enabled;
			if (!postponedParse)
				option = PostponedParseOption.Disabled;
			return Parse(parserContext, option);
		}
		/// <summary>
		/// Packs the pieces into a new ParserContext for a ranged parse.
		/// </summary>
		public LanguageElement Parse(LanguageElement context, RegionDirective regionDirectives, TextStringCollection strings, CompilerDirective compilerDirectives, TextDocument textDoc, SourceRange range) {
			ParserContext parserContext = new ParserContext();
			parserContext.Context = context;
			parserContext.RegionContext = regionDirectives;
			parserContext.TextStrings = strings;
			parserContext.CompilerDirectiveContext = compilerDirectives;
			parserContext.Document = textDoc;
			parserContext.ParseRange = range;
			return this.Parse(parserContext, PostponedParseOption.Undefined);
		}

        /// <summary>
        /// Each missing input is logged and gives null, while a missing parser or a disabled
        /// language gives null without logging. The idle timer is paused for the whole parse and
        /// resumed in the finally block, even on exceptions. Exceptions are logged and give null.
        /// </summary>
        LanguageElement Parse(ParserContext parserContext, PostponedParseOption option) {
			if (parserContext == null) {
                Log.SendWarning("Can't parse. parserContext is null");
				return null;
			}
			if (parserContext.Context == null) {
                Log.SendWarning("Can't parse. context is null");
				return null;
			}
			if (parserContext.Document == null) {
                Log.SendWarning("Can't parse. textDoc is null");
				return null;
			}
            if (parserContext.ParseRange == SourceRange.Empty)
            {
                Log.SendWarning("Can't parse. Source range is empty.");
                return null;
            }
            IDocument doc = parserContext.Document;
            ParserBase parser = doc.Parser;
            if (parser == null) {
				return null;
			}
			if (IsLanguageDisabled(parser.Language)) {
				return null;
			}
			// Context values are filled in before the idle timer is paused and the range
			// invalidated.
			parserContext.AutoSetValues();
            SolriNex.EditorIdleMonitor.DisableIdleTimer();
			try {
                SourceRange range = parserContext.ParseRange;
                VisualStudioDocument visualstudioDoc = parserContext.Context.GetParentDocument();
                // The range is invalidated before parsing and reported complete afterwards, so the
                // document's view of that range follows the new nodes.
                if (visualstudioDoc != null) {
                    visualstudioDoc.InvalidateRange(range);
                }
                LanguageElement fileNode = null;
                ProjectElement project = (visualstudioDoc != null) ? ((LanguageElement)visualstudioDoc).Project as ProjectElement : null;
                ISourceReader sourceReader = doc.GetSourceReader(range);
                // A project, when present, does the parse; otherwise the document's parser parses
                // the range directly.
                if (project == null)
                    fileNode = parser.Parse(parserContext, sourceReader);
                else
                    fileNode = project.Parse(parserContext, sourceReader);
                
                if (visualstudioDoc != null) {
                    visualstudioDoc.RangedParseComplete(range, fileNode);
                }
                // The project's disk-file record is synchronized with the new file node after the
                // ranged parse.
                if (project != null)
                    project.SynchronizeDiskFile(doc.FullName, fileNode.FileNode);
				return fileNode;
			} catch (Exception e) {
                Log.SendException("Exception thrown in call to Parser.Parse.", e);
                return null;
			} finally {
                SolriNex.EditorIdleMonitor.ResumeIdleTimer();
            }
		}

		/// <summary>
		/// Always parses with ParsingMode.DefaultMode.
		/// </summary>
		public LanguageElement Parse(TextDocument textDoc, bool postponedParse) {
			return Parse(textDoc, ParsingMode.DefaultMode);
		}
		/// <summary>
		/// Full-document parse. It needs a document with a parser whose language is not disabled.
		/// The idle timer is paused throughout, and errors are logged and give null.
		/// </summary>
		public LanguageElement Parse(TextDocument textDoc, ParsingMode mode) {
			if (textDoc == null) {
				Log.SendWarning("Can't parse. textDoc is null");
				return null;
			}
			ParserBase parser = textDoc.Parser;
			if (parser == null) {
				return null;
			}
			if (IsLanguageDisabled(parser.Language)) {
				return null;
			}
			string fileName = textDoc.FullName;
            SolriNex.EditorIdleMonitor.DisableIdleTimer();
            try {
				// Namespaces are cleaned up before the file node is fetched and the before-parse
				// event is raised.
				textDoc.CleanUpNamespaces();
				SourceFile fileNode = parser.GetSourceFile(fileName);
				EventNexus.OnBeforeParse(fileName, textDoc);
				ProjectElement project = textDoc.ProjectElement;

				ParserContext context = new ParserContext();
				context.Context = fileNode;
				// Each flag is tested with a bitwise mask, so a mode holding both
				// FormatCodeDuringParse and AllowCommentsInParseTree sets both context properties.
				context.SaveUserFormat = (((int)mode & (int)ParsingMode.FormatCodeDuringParse) == (int)ParsingMode.FormatCodeDuringParse);
				context.AllowCommentsInParseTree = (((int)mode & (int)ParsingMode.AllowCommentsInParseTree) == (int)ParsingMode.AllowCommentsInParseTree);
				context.RegionContext = fileNode.RegionRootNode;
				context.TextStrings = fileNode.TextStrings;
				context.CompilerDirectiveContext = fileNode.CompilerDirectiveRootNode;
				context.Document = textDoc;
				context.SourceFile = fileNode;
				// Ensure that fileNode.Project is still set correctly;
				if ((fileNode != null) && (project != null))
					fileNode.AssignProject(project);

				LanguageElement res = null;
				// Without a project the file is parsed as a miscellaneous file, and a SourceFile
				// result is marked as parsed with a null project.
				if (project == null) {
					res = parser.ParseMiskFile(context, textDoc.GetSourceReader());
					SourceFile source = res as SourceFile;
					if (source != null)
						source.WasParsedWithNullProject = true;
				} else {
					res = project.Parse(context, textDoc.GetSourceReader());
				}
				// The source model cache points at the new tree, and its current node is reset so
				// it cannot refer into the old one.
				textDoc.SourceModelCache.FileNode = res;
				textDoc.SourceModelCache.CurrentNode = null;

				ProjectElement projEL = textDoc.GetProjectElement();
				if (projEL != null)
					projEL.SynchronizeDiskFile(fileName, fileNode);

				// clean up history to free memory
				textDoc.ClearHistory();
				// The file node gets the current history slice after the history is cleared, then
				// binds extra elements to the document.
				fileNode.SetHistory(textDoc.CurrentHistorySlice);
				fileNode.BindAdditionalElementsToCode(textDoc);
				if (res != null) {
					textDoc.ParseState = DocumentParseState.InSyncFromFullParse;
					// When the parser returned a node other than the prepared file node, both
					// nodes are closed at their last child's end and flagged HasErrors.
					if (res != fileNode) {
						if (res.LastChild != null)
							res.SetEnd(res.LastChild.Range.End);
						res.HasErrors = true;
						if (fileNode.LastChild != null)
							fileNode.SetEnd(fileNode.LastChild.Range.End);
						fileNode.HasErrors = true;
					}
				}
				// The after-parse event is raised on the success path with the result, which may
				// be null.
				EventNexus.OnAfterParse(fileName, textDoc, res);

				return res;
			} catch (Exception e) {
                Log.SendException("Exception thrown in call to Parser.Parse.", e);
                return null;
			} finally {
                SolriNex.EditorIdleMonitor.ResumeIdleTimer();
			}
			}
		/// <summary>
		/// Reads the file with Encoding.Default.
		/// </summary>
		public LanguageElement Parse(string fileName) {
			return this.Parse(fileName, Encoding.Default);
		}
        /// <summary>
        /// A file that does not exist gives null. The parser is chosen from the path's extension,
        /// and both parse events get a null document. Exceptions are logged and give null.
        /// </summary>
        public LanguageElement Parse(string fileName, Encoding encoding) {
            if (!File.Exists(fileName))
                return null;
            try {
				ParserBase parser = this.GetParserFromFileExt(Path.GetExtension(fileName));

                if (parser == null) {
                    return null;
				}
				if (IsLanguageDisabled(parser.Language)) {
					return null;
				}

				EventNexus.OnBeforeParse(fileName, null);
				LanguageElement el = parser.ParseFile(fileName, encoding);
				EventNexus.OnAfterParse(fileName, null, el);
				return el;
			} catch (Exception e) {
                Log.SendException("Exception thrown in call to Parser.Parse.", e);
                return null;
			}
		}
		/// <summary>
		/// Uses the incremental engine when one is available, asking for it on first access;
		/// otherwise the document does a full parse.
		/// </summary>
		public void ParseDocument(TextDocument document) {
			if (document == null)
				return;
			if (IncParserEngine != null)
				IncParserEngine.ParseDocument(document);
			else
				document.FullParse();
		}
		/// <summary>
		/// The parser comes from the language ID cache; a missing parser, a disabled language or an
		/// exception gives null.
		/// </summary>
		public LanguageElement ParseString(string code, string languageID) {
			try {
				ParserBase parser = this.GetParserFromLanguageID(languageID);
				if ((parser == null)) {
					return null;
				}
				if (IsLanguageDisabled(parser.Language)) {
					return null;
				}
				return parser.ParseString(code);
			} catch (Exception e) {
                Log.SendException("Exception thrown in call to Parser.Parse.", e);
                return null;
			}
		}
		public Expression ParseExpression(string expression) {
			return ParseExpression(expression, 1, 1);
		}
		public Expression ParseExpression(string expression, int startLine, int startColumn) {
			return ParseExpression(expression, startLine, startColumn, this.Active);
		}
        public Expression ParseExpression(string expression, int startLine, int startColumn, string languageID) {
			ExpressionParserBase parser = this.GetExpressionParser(languageID);
			if (parser == null)
				return null;
			if (parser.Parser != null && IsLanguageDisabled(parser.Parser.Language)) {
				return null;
			}

			SourceStringReader reader = new SourceStringReader(expression, startLine, startColumn);
			Expression el = null;

			try {
				el = parser.Parse(reader);
			} catch (Exception ex) {
				Log.SendException(string.Format("Exception when parsing expression from string {0}", expression), ex);
			}
			return el;
		}
        /// <summary>
        /// Same flow as ParseExpression but parses a type reference.
        /// </summary>
        public Expression ParseTypeReferenceExpression(string expression, int startLine, int startColumn, string languageID) {
			ExpressionParserBase parser = this.GetExpressionParser(languageID);
			if (parser == null)
				return null;
			if (parser.Parser != null && IsLanguageDisabled(parser.Parser.Language)) {
				return null;
			}

			SourceStringReader reader = new SourceStringReader(expression, startLine, startColumn);
			Expression el = null;

			try {
				el = parser.ParseTypeReferenceExpression(reader);
			} catch (Exception ex) {
				Log.SendException(string.Format("Exception when parsing expression from string {0}", expression), ex);
			}
			return el;
		}
		public void RemoveKeywordEscapeCharactersFromIdentifier(ref string identifier) {
			RemoveKeywordEscapeCharactersFromIdentifier(ref identifier, this.ActiveExtension);
		}
		public void RemoveKeywordEscapeCharactersFromIdentifier(ref string identifier, string languageID) {
			this.RemoveKeywordEscapeCharactersFromIdentifier(ref identifier, this.GetLanguageExtension(languageID));
		}
		/// <summary>
		/// Runs only when the extension supports keyword identifiers; otherwise the identifier is
		/// left as it is.
		/// </summary>
		public void RemoveKeywordEscapeCharactersFromIdentifier(ref string identifier, LanguageExtensionBase extension) {
			if (extension == null)
				return;

			if (extension.SupportsIdentifierFromKeyword)
				extension.OnRemoveKeywordEscapeCharactersFromIdentifier(ref identifier);
		}
		/// <summary>
		/// Only an empty ID is rejected here; a null ID still resolves to no extension and
		/// therefore gives an empty string.
		/// </summary>
		public string GenerateExpressionCode(Expression expression, string languageID) {
			if (expression == null || languageID == string.Empty)
				return string.Empty;

			ExpressionCodeGenBase gen = this.GetExpressionCodeGenerator(languageID);
			return gen != null ? gen.GenerateCode(expression) : string.Empty;
		}
		public string GenerateExpressionCode(Expression expression) {
			return this.GenerateExpressionCode(expression, this.Active);
		}
		/// <summary>
		/// Same flow as GenerateExpressionCode, using the XML generator.
		/// </summary>
		public string GenerateXmlCode(XmlDocComment xmlComment, string languageID) {
			if (xmlComment == null || languageID == string.Empty)
				return string.Empty;

			XmlCodeGenBase gen = this.GetXmlCodeGenerator(languageID);
			return gen != null ? gen.GenerateCode(xmlComment) : string.Empty;
		}
		public string GenerateXmlCode(XmlDocComment xmlComment) {
			return this.GenerateXmlCode(xmlComment, this.Active);
		}
		public string GenerateElement(LanguageElement element) {
			return this.GenerateElement(element, this.Active);
		}
		public string GenerateElement(LanguageElement element, bool saveFormat) {
			return this.GenerateElement(element, this.Active, 0, saveFormat);
		}
		public string GenerateElement(LanguageElement element, int precedingWhiteSpaceCount) {
			return this.GenerateElement(element, this.Active, precedingWhiteSpaceCount);
		}
		/// <summary>
		/// The save-format and comment-token settings are written onto the generator before
		/// generation; null input or an empty language gives an empty string.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string GenerateElement(LanguageElement element, GenArgs args) {
			if (element == null || args == null || args.IsEmptyLanguage)
				return string.Empty;

			CodeGen gen = this.GetCodeGenerator(args.LanguageId);
			if (gen == null)
				return string.Empty;

			gen.SaveFormat = args.SaveFormat;
			gen.GenCommentsFromToken = args.GenCommentsFromToken;

			return gen.GenerateCode(element, args.CalculateIndent);
		}
		public string GenerateElement(LanguageElement element, string languageID) {
			return this.GenerateElement(element, languageID, 0);
		}
		public string GenerateElement(LanguageElement element, string languageID, bool calculateIndent) {
			return this.GenerateElement(element, languageID, calculateIndent, false);
		}
		public string GenerateElement(LanguageElement element, string languageID, bool calculateIndent, bool saveFormat) {
			return this.GenerateElement(element, new GenArgs(saveFormat, calculateIndent, languageID));
		}
		public string GenerateElement(LanguageElement element, string languageID, int precedingWhiteSpaceCount) {
			return this.GenerateElement(element, languageID, precedingWhiteSpaceCount, false);
		}
		/// <summary>
		/// SaveFormat is set on the generator for this call, and the whitespace count is passed
		/// through to it.
		/// </summary>
		public string GenerateElement(LanguageElement element, string languageID, int precedingWhiteSpaceCount, bool saveFormat) {
			if (element == null || languageID == string.Empty)
				return string.Empty;

			CodeGen gen = this.GetCodeGenerator(languageID);
			if (gen != null) {
				gen.SaveFormat = saveFormat;
				return gen.GenerateCode(element, precedingWhiteSpaceCount);
			}
			return string.Empty;
		}
		public string GenerateElement(LanguageElement element, LanguageExtensionBase language) {
			return this.GenerateElement(element, language, 0);
		}
		/// <summary>
		/// Leaves the generator's SaveFormat as it is, unlike the string-ID overload.
		/// </summary>
		public string GenerateElement(LanguageElement element, LanguageExtensionBase language, int precedingWhiteSpaceCount) {
			if (element == null || language == null)
				return string.Empty;

			CodeGen gen = this.GetCodeGenerator(language);
			if (gen != null)
				return gen.GenerateCode(element, precedingWhiteSpaceCount);
			return string.Empty;
		}
		/// <summary>
		/// Uses the parser of the context's document and the context's own comments.
		/// </summary>
		public void IntroduceComments(ParserContext parserContext) {
			IntroduceComments(parserContext.Document.Parser, parserContext.SourceFile, parserContext.Comments);
		}
		/// <summary>
		/// Uses the active parser, which is null when no extension is active, and that case is
		/// logged by the overload below.
		/// </summary>
		public void IntroduceComments(LanguageElement context, CommentCollection comments) {
			ParserBase parser = this.ActiveParser;
			this.IntroduceComments(parser, context, comments);
		}
		public void IntroduceComments(ParserBase parser, LanguageElement context, CommentCollection comments) {
			if (parser == null) {
                Log.SendWarning("Can't add comments to node. parser parameter to IntroduceComments is null.");
				return;
			}
			parser.IntroduceComments(context, comments);
		}
		/// <summary>
		/// Null unless the active extension supports creating elements; the string overload below
		/// resolves the language first.
		/// </summary>
		public LanguageElement CreateLanguageElement(LanguageElementType type) {
			LanguageElement result = null;
			if (this._ActiveExtension != null && this._ActiveExtension.SupportsCreateLanguageElement)
				this._ActiveExtension.OnCreateLanguageElement(type, ref result);
			return result;
		}
		public LanguageElement CreateLanguageElement(string language, LanguageElementType type) {
			LanguageElement result = null;
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			if (extension != null && extension.SupportsCreateLanguageElement)
				extension.OnCreateLanguageElement(type, ref result);
			return result;
		}
		/// <summary>
		/// Resolves without mapping, and an unknown language counts as case-sensitive.
		/// </summary>
		public bool IsCaseSensitiveLanguage(string language)
		{
			LanguageExtensionBase extension = this.GetLanguageExtensionWithoutMapping(language);
			if (extension == null)
				return true;

			return extension.IsCaseSensitive;
		}
		/// <summary>
		/// Null nodes and nodes from referenced assemblies count as case-sensitive, and ASPX tag
		/// fields, checked on the node or its parent, as insensitive. The file's extension is then
		/// compared with the language GetLanguageID reports for the node. If the two IDs match, the
		/// file extension's setting decides; otherwise the node's reported language is looked up by
		/// ID.
		/// </summary>
		public bool IsLanguageCaseSensitive(IElement node) {
			if (node == null)
				return true;

			if (node.InReferencedAssembly)
				return true;

			IFieldElement field = node as IFieldElement;
			if (field == null)
				field = node.Parent as IFieldElement;
			if (field != null && field.IsAspxTag)
				return false;

			LanguageExtensionBase extensionFromEl = this.GetLanguageExtension(node.FirstFile as SourceFile);
			String currentLangID = "";
			if (extensionFromEl != null)
				currentLangID = extensionFromEl.LanguageID;

			String elementLangID = this.GetLanguageID(node);

			if (String.Compare(currentLangID, elementLangID, false) == 0)
				return (extensionFromEl != null && extensionFromEl.IsCaseSensitive);
			return this.IsCaseSensitiveLanguage(elementLangID);
		}
		public TokenCollection GetTokens(string text) {
			return this.GetTokens(text, this.Active);
		}
		public TokenCollection GetTokens(string text, string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.GetTokens(text, extension);
		}
		/// <summary>
		/// Returns an empty collection for null text, a null extension or a lack of support.
		/// </summary>
		public TokenCollection GetTokens(string text, LanguageExtensionBase extension) {
			if (text == null || extension == null || extension.SupportsGetTokens == false)
				return new TokenCollection();
			return extension.OnGetTokens(text);
		}
		public string GetTokenCategory(Token token) {
			return this.GetTokenCategory(token, this.Active);
		}
		public string GetTokenCategory(Token token, string language) {
			LanguageExtensionBase extension = this.GetLanguageExtension(language);
			return this.GetTokenCategory(token, extension);
		}
		/// <summary>
		/// Empty for a null token, a null extension or a lack of support.
		/// </summary>
		public string GetTokenCategory(Token token, LanguageExtensionBase extension) {
			if (token == null || extension == null || extension.SupportsGetTokenCategory == false)
				return string.Empty;
			return extension.OnGetTokenCategory(token);
		}
		/// <summary>
		/// Empty when no extension matches the ID.
		/// </summary>
		public string GetSupportedFileExtensions(string languageID) {
			LanguageExtensionBase ext = this.GetLanguageExtension(languageID);
			if (ext != null)
				return ext.SupportedFileExtensions;
			return string.Empty;
		}
        /// <summary>
        /// Returns the live sorted list itself.
        /// </summary>
        public ArrayList AllKnownLanguages { get { return _AllKnownLanguages; } }
		/// <summary>
		/// Tries only languages already activated and stored, in sorted order, and the first
		/// extension that claims the project wins. A language never activated cannot be detected
		/// here.
		/// </summary>
		public string GetProjectLanguageID(EnvDTE.Project project) {
			if (project == null)
				return string.Empty;

			ArrayList languages = this.AllKnownLanguages;
			if (languages == null)
				return string.Empty;

			int count = languages.Count;
			for (int i = 0; i < count; i++) {
				string lang = (string)languages[i];
				LanguageExtensionBase extension = this.GetLanguageExtension(lang);
				if (extension != null && extension.SupportsCheckProject) {
					bool matchedProject = false;
					extension.OnCheckProject(project, ref matchedProject);
					if (matchedProject)
						return lang;
				}
			}

			return string.Empty;
		}
		/// <summary>
		/// Null when no language claims the project or its extension has no loader.
		/// </summary>
		public ProjectLoaderBase GetProjectLoader(EnvDTE.Project project) {
			string projectLangID = this.GetProjectLanguageID(project);
			LanguageExtensionBase ext = this.GetLanguageExtension(projectLangID);
			return this.GetProjectLoader(ext);
		}
		public ProjectLoaderBase GetProjectLoader(string languageID) {
			return this.GetProjectLoader(this.GetLanguageExtension(languageID));
		}
		public ProjectLoaderBase GetProjectLoader(LanguageExtensionBase extension) {
			if (extension == null)
				return null;

			if (extension.SupportsProjectLoader)
				return extension.OnGetProjectLoader();

			return null;
		}
        /// <summary>
        /// Finds the DTE project by path, then lets its language loader reload options; any missing
        /// step makes this a no-op.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
		public void ReloadProjectOptions(ProjectElement project) {
			if (project == null)
				return;

			EnvDTE.Project envDTEProject = GetActiveEnvDTEProject(project);
			if (envDTEProject == null)
				return;
			ProjectLoaderBase loader = this.GetProjectLoader(envDTEProject);
			if (loader == null)
				return;

			loader.ReloadOptions(project, envDTEProject);
		}
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static EnvDTE.Project GetActiveEnvDTEProject(ProjectElement project) {
            Solution envDTEActiveSolution = ((_DTE)SolriNex.ApplicationObject).Solution;
            if (envDTEActiveSolution == null)
                return null;

            ArrayList mappedProjects = EnvDTEUtils.GetProjects(envDTEActiveSolution);
			if (project == null)
				return null;

			int count = mappedProjects.Count;
			string fileName = project.FullName;
			for (int i = 0; i < count; i++) {
				EnvDTE.Project proj = mappedProjects[i] as EnvDTE.Project;
				if (proj != null) {
					string currentPath = proj.FullName;
					if (currentPath == fileName)
						return proj;
				}
			}
			return null;
		}
		/// <summary>
		/// Miscellaneous projects and projects of unknown language use the base loader. Loader
		/// exceptions are logged, and null is returned.
		/// </summary>
		public ProjectElement LoadProject(EnvDTE.Project project) {
			if (project == null)
				return null;
			if (EnvDTEUtils.IsMiscProject(project))
				return this.LoadMiscProject(project);
			string projectLangID = this.GetProjectLanguageID(project);
			ProjectLoaderBase loader = this.GetProjectLoader(projectLangID);
			if (loader == null)
				loader = new ProjectLoaderBase();
			ProjectElement element = null;
			try
			{
				element = loader.LoadProject(project);
			}
			catch (Exception ex)
			{
                Log.SendException(ex);
			}
			return element;
		}
		/// <summary>
		/// Builds a single-line Comment element and generates it, so the result is empty when the
		/// language has no code generator.
		/// </summary>
		public string GetComment(string text) {
			return this.GetComment(text, this.Active);
		}
		public string GetComment(string text, string languageID) {
			Comment comment = new Comment();
			comment.Name = text;
			comment.CommentType = CommentType.Single;
			return this.GenerateElement(comment, languageID);
		}
		/// <summary>
		/// These checks compare exact, case-sensitive language ID strings.
		/// </summary>
		public bool IsCSharpLanguage(string languageID) {
			return (languageID == "CSharp");
		}
		public bool IsBasicLanguage(string languageID) {
			return (languageID == "Basic");
		}
		public bool IsJavaScriptLanguage(string languageID) {
			return (languageID == "JavaScript");
		}
		public bool IsCPlusPlusLanguage(string languageID) {
			return (languageID == "C/C++");
		}
		public bool IsHTML_XMLLanguage(string languageID) {
			return (languageID == "HTML/XML");
		}
		public bool IsXMLLanguage(string languageID) {
			return (languageID == STR_XML);
		}

		public bool IsXAMLLanguage(string languageID) {
			return (languageID == "XAML");
		}

		public bool IsHtmlLanguage(string languageID) {
			return (languageID == STR_HTML);
		}
		public bool IsHtmlOrXmlLanguage(string languageID) {
			return IsHTML_XMLLanguage(languageID) || IsHtmlLanguage(languageID) || IsXMLLanguage(languageID);
		}

		public bool IsPlainTextLanguage(string languageID) {
			return (languageID == STR_PlainText);
		}
		public bool IsVisualJSharpLanguage(string languageID) {
			return (languageID == "Visual JSharp");
		}

		public string Active {
			get { return _Active; }
		}

        public LanguageExtensionBase ActiveExtension { get { return _ActiveExtension; } }

		/// <summary>
		/// Goes through the language ID cache each time; null when no extension is active.
		/// </summary>
		public ParserBase ActiveParser {
			get {
				if (_ActiveExtension == null)
					return null;
				return this.GetParserFromLanguageID(_ActiveExtension.LanguageID);
			}
		}

		/// <summary>
		/// False when no extension is active.
		/// </summary>
		public bool IsCaseSensitive { get { return ((_ActiveExtension != null) && (_ActiveExtension.IsCaseSensitive)); } }

		public bool IsCSharp {
			get { return IsCSharpLanguage(_Active); }
		}
		public bool IsBasic {
			get { return IsBasicLanguage(_Active); }
		}
		public bool IsJavaScript {
			get { return IsJavaScriptLanguage(_Active); }
		}
		public bool IsCPlusPlus {
			get { return IsCPlusPlusLanguage(_Active); }
		}
		public bool IsNativeCPlusPlus {
			get {
				return IsNativeCPlusPlusProject();
			}
		}

		/// <summary>
		/// Requires the active language to be C/C++; with no active project it counts as native,
		/// and otherwise the project's compile options decide.
		/// </summary>
		private bool IsNativeCPlusPlusProject ()
		{
			if (! IsCPlusPlus)
				return false;

			ProjectElement project = SolriNex.Source.ActiveProjectWithoutParse;
			if (project == null)
				return true; // C++ editing doesn't require parse. Lets perform all c++ checks, or restrict by file extension.

			return project.HasNativeCompileOptions;
		}

		public bool IsBasicEventExpression(IExpression expression) {
			return !string.IsNullOrEmpty(GetBasicEventName(expression));
		}
		/// <summary>
		/// Only applies while Basic is active. It strips a trailing "Event": "ClickEvent" gives
		/// "Click", and a bare "Event" gives an empty string, so IsBasicEventExpression is false
		/// for it.
		/// </summary>
		public string GetBasicEventName(IExpression expression) {
			if (expression == null || !IsBasic)
				return string.Empty;

			string name = expression.Name;
			if (string.IsNullOrEmpty(name) || !name.EndsWith("Event"))
				return string.Empty;

			return name.Remove(name.Length - 5, 5);
		}

		/// <summary>
		/// Below the version named in the check, only the combined "HTML/XML" ID counts; on later
		/// hosts HTML, XML or HTML/XML all count.
		/// </summary>
		public bool IsHTML_XML {
			get {
				if (SolriNex.VSSettings.VersionLessThan(VisualStudioVersion.VS2005))
					return IsHTML_XMLLanguage(_Active);
				return IsHtmlOrXml;
			}
		}
		public bool IsXML {
			get { return IsXMLLanguage(_Active); }
		}
		public bool IsXAML {
			get { return IsXAMLLanguage(_Active); }
		}



		public bool IsHtml {
			get { return IsHtmlLanguage(_Active); }
		}
		public bool IsHtmlOrXml {
			get { return IsHtmlOrXmlLanguage(_Active); }
		}

		/// <summary>
		/// True only when the active element has a file node that SourceModelUtils treats as a
		/// Razor file.
		/// </summary>
		public bool IsRazorView {
			get {
                LanguageElement activeElement = null;
				activeElement = SolriNex.Source.Active;
				return (activeElement != null) && (activeElement.FileNode != null) && SourceModelUtils.IsRazorFile(activeElement.FileNode);
			}
		}


		public bool IsPlainText {
			get { return IsPlainTextLanguage(_Active);}
		}
		public bool IsVisualJSharp {
			get { return IsVisualJSharpLanguage(_Active);}
		}

		public string ClassInstanceKeyword {
            get {
                if (this._ActiveExtension != null)
                    return this._ActiveExtension.ClassInstanceKeyword;
                return "";
            }
        }

		/// <summary>
		/// Does nothing when the document language already matches. Otherwise it sets the document
		/// language and raises DocumentLanguageChanged with the old and new IDs, the same event
		/// this service subscribes to in InitializeService.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ActivateLanguage(String aLanguage) {
			if (aLanguage != SolriNex.Documents.ActiveLanguage) {
				string oldLang = SolriNex.Documents.ActiveLanguage;
				SolriNex.Documents.SetActiveLanguage(aLanguage);
				_DocumentLanguageChangedArgs.SetValues(oldLang, aLanguage);
				EventNexus.OnDocumentLanguageChanged(_DocumentLanguageChangedArgs);
			}
		}
		/// <summary>
		/// These operator getters return an empty string rather than null, whether no extension is
		/// active or the extension's value is null.
		/// </summary>
		public string MemberAccessOperator {
            get {
                if ((_ActiveExtension == null) || (_ActiveExtension.MemberAccessOperator == null)) {
                    return String.Empty;
                } else {
                    return _ActiveExtension.MemberAccessOperator;
                }
            }
		}

		public string LineContinuationCharacter {
            get {
                if ((_ActiveExtension == null) || (_ActiveExtension.LineContinuationCharacter == null)) {
                    return String.Empty;
                } else {
                    return _ActiveExtension.LineContinuationCharacter;
                }
            }
		}

		public string PointerAccessOperator {
			get {
                if ((_ActiveExtension == null) || (_ActiveExtension.PointerAccessOperator == null)) {
                    return String.Empty;
                } else {
                    return _ActiveExtension.PointerAccessOperator;
                }
			}
		}

		public bool SupportsVisibilitySections {
			get {
                if ((_ActiveExtension == null) || (_ActiveExtension.TypeAccessOperator == null)) {
                    return false;
                } else {
                    return _ActiveExtension.SupportsVisibilitySections;
                }
			}
            // With no active extension the value is dropped.
            set {
                if (_ActiveExtension == null)
                    return;
                if (_ActiveExtension.TypeAccessOperator == null) {
                    _ActiveExtension.SupportsVisibilitySections = false;
                    return;
                } else {
                    _ActiveExtension.SupportsVisibilitySections = value;
                }
            }
        }

		public string TypeAccessOperator {
            get {
                if ((_ActiveExtension == null) || (_ActiveExtension.TypeAccessOperator == null)) {
                    return String.Empty;
                } else {
                    return _ActiveExtension.TypeAccessOperator;
                }
            }
		}

		/// <summary>
		/// Empty string when no extension is active.
		/// </summary>
		public string SupportedFileExtensions {
            get { 
                if (_ActiveExtension == null) {
                    return String.Empty;
                } else {
                    return _ActiveExtension.SupportedFileExtensions;
                }
            }
		}

		/// <summary>
		/// These feature flags are false when no extension is active.
		/// </summary>
		public bool SupportsTernaryExpressions {
			get {
				if (_ActiveExtension == null)
					return false;
				return _ActiveExtension.SupportsTernaryExpressions;
			}
		}

		public bool SupportsWithStatement {
			get {
				if (_ActiveExtension == null)
					return false;
				return _ActiveExtension.SupportsWithStatement;
			}
		}

		public bool SupportsConstantDeclarations {
			get {
				if (_ActiveExtension == null)
					return false;
				return _ActiveExtension.SupportsConstantDeclarations;
			}
		}
		public bool SupportsCLRSettings {
			get {
				if (_ActiveExtension == null)
					return false;
				return _ActiveExtension.SupportsCLRSettings;
			}
		}
        /// <summary>
        /// The extension for the element's file extension wins, and the named language is the
        /// fallback; a null element gives null.
        /// </summary>
        LanguageExtensionBase GetLanguageExtension(IElement element, string language) {
            LanguageExtensionBase result = null;
            if (element == null)
                return null;

            SourceFile fileNode = element.FirstFile as SourceFile;
            if (fileNode != null)
                result = this.GetLanguageExtensionFromFileExt(Path.GetExtension(fileNode.Name));
            if (result == null)
                result = GetLanguageExtension(language);
            return result;
        }
        /// <summary>
        /// Uses only the extension of FilePath; a null node or an empty path gives null.
        /// </summary>
        public LanguageExtensionBase GetLanguageExtension(SourceFile fileNode) {
            if (fileNode == null || string.IsNullOrEmpty(fileNode.FilePath))
                return null;

            string fileNodePath = fileNode.FilePath;
            string ext = Path.GetExtension(fileNodePath);
            return GetLanguageExtensionFromFileExt(ext);
        }

        public bool NeedChangeLanguage(LanguageElement activeElement) {
            return this.NeedChangeLanguage(activeElement, this.Active);
        }
        public bool NeedChangeLanguage(LanguageElement activeElement, string language) {
            LanguageExtensionBase extension = this.GetLanguageExtension(activeElement, language);
            return NeedChangeLanguage(activeElement, extension);
        }
        /// <summary>
        /// False unless the extension supports the check; this form passes SourcePoint.Empty as the
        /// caret.
        /// </summary>
        public bool NeedChangeLanguage(LanguageElement activeElement, LanguageExtensionBase extension) {
            if (extension != null && extension.SupportsNeedChangeLanguage) {
                bool result;
                extension.OnNeedChangeLanguage(activeElement, SourcePoint.Empty, out result);
                return result;
            }
            return false;
        }
        public bool NeedChangeLanguage(LanguageElement activeElement, SourcePoint caret) {
            return this.NeedChangeLanguage(activeElement, this.Active, caret);
        }
        public bool NeedChangeLanguage(LanguageElement activeElement, string language, SourcePoint caret) {
            LanguageExtensionBase extension = this.GetLanguageExtension(activeElement, language);
            return NeedChangeLanguage(activeElement, extension, caret);
        }
        /// <summary>
        /// Same as above, with the real caret passed to the extension.
        /// </summary>
        public bool NeedChangeLanguage(LanguageElement activeElement, LanguageExtensionBase extension, SourcePoint caret) {
            if (extension != null && extension.SupportsNeedChangeLanguage) {
                bool result;
                extension.OnNeedChangeLanguage(activeElement, caret, out result);
                return result;
            }
            return false;
        }
        public string GetActiveLanguageID(IElement activeElement) {
            return this.GetActiveLanguageID(activeElement, this.Active);
        }
        public string GetActiveLanguageID(IElement activeElement, string language) {
            LanguageExtensionBase extension = this.GetLanguageExtension(activeElement, language);
            return GetActiveLanguageID(activeElement, extension);
        }
        /// <summary>
        /// Without support the current Active ID is returned. The extension's answer may be null or
        /// empty, and ChangeServiceLanguage(SourcePoint) guards against that.
        /// </summary>
        public string GetActiveLanguageID(IElement activeElement, LanguageExtensionBase extension) {
            if (extension != null && extension.SupportsGetActiveLanguageID) {
                string result;
                extension.OnGetActiveLanguageID(activeElement, SourcePoint.Empty, out result);
                return result;

            }
            return this.Active;
        }
        public string GetActiveLanguageID(IElement activeElement, SourcePoint caret) {
            return this.GetActiveLanguageID(activeElement, this.Active, caret);
        }
        public string GetActiveLanguageID(IElement activeElement, string language, SourcePoint caret) {
            LanguageExtensionBase extension = this.GetLanguageExtension(activeElement, language);
            return GetActiveLanguageID(activeElement, extension, caret);
        }
        public string GetActiveLanguageID(IElement activeElement, LanguageExtensionBase extension, SourcePoint caret) {
            if (extension != null && extension.SupportsGetActiveLanguageID) {
                string result;
                extension.OnGetActiveLanguageID(activeElement, caret, out result);
                return result;

            }
            return this.Active;
        }
        /// <summary>
        /// Falls back to Active whenever no file or extension can be found. A file found through
        /// its extension reports that extension's ID, unless the extension can name a nested
        /// language for the element.
        /// </summary>
        public string GetLanguageID(IElement element) {
            if (element == null)
                return this.Active;

            SourceFile source = element as SourceFile;
            if (source == null)
                source = element.FirstFile as SourceFile;

            if (source == null)
                return this.Active;

            string path = source.FilePath;
            string ext = Path.GetExtension(path);
            LanguageExtensionBase extension = this.GetLanguageExtensionFromFileExt(ext);
            if (extension == null)
                return this.Active;

            if (extension.SupportsGetActiveLanguageID == false)
                return extension.LanguageID;

            string id;
            extension.OnGetActiveLanguageID(element, SourcePoint.Empty, out id);
            return id;
        }
        /// <summary>
        /// Same lookup as GetLanguageID, but unresolved cases give an empty string instead of
        /// Active.
        /// </summary>
        public string GetFileLanguageID(SourceFile element) {
            if (element == null)
                return string.Empty;

            string path = element.FilePath;
            string ext = Path.GetExtension(path);
            LanguageExtensionBase extension = this.GetLanguageExtensionFromFileExt(ext);
            if (extension == null)
                return string.Empty;

            if (extension.SupportsGetActiveLanguageID == false)
                return extension.LanguageID;

            string id;
            extension.OnGetActiveLanguageID(element, SourcePoint.Empty, out id);
            return id;
        }
        /// <summary>
        /// Empty IDs are ignored, and the membership check keeps the list free of duplicates; IDs
        /// are case-sensitive.
        /// </summary>
        public void EnableLanguage(string languageId) {
            if (string.IsNullOrEmpty(languageId))
                return;

            if (IsLanguageDisabled(languageId))
                _DisabledLanguages.Remove(languageId);
        }
        public void DisableLanguage(string languageId) {
            if (string.IsNullOrEmpty(languageId))
                return;

            if (!IsLanguageDisabled(languageId))
                _DisabledLanguages.Add(languageId);
        }
        public void EnableAllLanguages() {
            _DisabledLanguages.Clear();
        }
        public bool IsLanguageDisabled(string languageId) {
            if (string.IsNullOrEmpty(languageId))
                return false;

            return _DisabledLanguages.Contains(languageId);
        }
		/// <summary>
		/// Replaces the whole array; null becomes an empty array, and GetParserFromFileExt then
		/// resolves through extensions again.
		/// </summary>
		void DevExpress.SolriNex.StructuralParser.ILanguageService.RegisterParsers(ParserBase[] parsers) {
			if (parsers == null) {
				_RegisteredParsers = new ParserBase[0];
				return;
			}
			_RegisteredParsers = parsers;
		}

        /// <summary>
        /// Returns the live list, which is created again if it is null.
        /// </summary>
        public IEnumerable<string> DisabledLanguages {
            get {
                if (_DisabledLanguages == null)
                    _DisabledLanguages = new List<string>();
                return _DisabledLanguages;
            }
        }
		#region	Obsolete methods and properties
		/// <summary>
		/// The obsolete members simply forward to the caret service or to the correctly spelled
		/// methods.
		/// </summary>
		[Obsolete("Use SolriNex.Caret.InsideCode")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool InsideCode { get { return SolriNex.Caret.InsideCode; } }

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.Caret.InsideComment")]
		public bool InsideComment { get { return SolriNex.Caret.InsideComment; } }

		[Obsolete("Use SolriNex.Caret.InsideString")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool InsideString { get { return SolriNex.Caret.InsideString; } }

		[Obsolete("Use SolriNex.Caret.Location")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public CaretLocation Location { get { return SolriNex.Caret.Location; } }

		[Obsolete("Use SupportsPrototypesAndImplementations instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool SupportsPrototypesAndImplementions() {
			return this.SupportsPrototypesAndImplementations();
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SupportsPrototypesAndImplementations instead.")]
		public bool SupportsPrototypesAndImplementions(string language) {
			return this.SupportsPrototypesAndImplementations(language);
		}
		[Obsolete("Use SupportsPrototypesAndImplementations instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool SupportsPrototypesAndImplementions(LanguageExtensionBase language) {
			return this.SupportsPrototypesAndImplementations(language);
		}
		#endregion

		// Gets the cached/current brace setting
		[EditorBrowsable(EditorBrowsableState.Never)]
		public BraceSettings LoadBraceSettings() {
			// The first call reads the settings from the host; ehCommandExecuted replaces the
			// cache after Tools.Options.
			if (_BraceSettings == null)
				_BraceSettings = GetBraceSettingsFromVS();
			return _BraceSettings;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool SupportsPopulatingAnArrayWithInitialValues(IElement element) {
			if (element == null)
				return false;
			string languageId = this.GetLanguageID(element);
			if (string.IsNullOrEmpty(languageId))
				return false;

			LanguageExtensionBase ext = this.GetLanguageExtension(languageId);
			if (ext == null || ext.SupportsNeedPopulateArrayWithInitialValues == false)
				return false;

			bool res;
			ext.OnNeedPopulateArrayWithInitialValues(out res);
			return res;

		}
		/// <summary>
		/// Like IsKeyword, but for a named, mapped language instead of the active one.
		/// </summary>
		public bool IsKeyword(string s, string languageID) {
			bool isKeyword = false;
			LanguageExtensionBase ext = this.GetLanguageExtension(languageID);
			if (ext != null && ext.SupportsCheckKeyword)
				ext.OnCheckKeyword(s, ref isKeyword);
			return isKeyword;
		}
		/// <summary>
		/// GetLanguageID falls back to Active, so an element with no resolvable file is judged by
		/// the active language.
		/// </summary>
		public bool IsInVisualBasic(IElement element) {
			string currentLang = GetLanguageID(element);
			return IsBasicLanguage(currentLang);
		}
		public bool IsInCPlusPlus(IElement element) {
			string currentLang = GetLanguageID(element);
			return IsCPlusPlusLanguage(currentLang);
		}

		public bool IsInCSharp(IElement element) {
			string currentLang = GetLanguageID(element);
			return IsCSharpLanguage(currentLang);
		}
		/// <summary>
		/// Static state shared by every instance: whether the demand has run, and the engine set
		/// through the setter.
		/// </summary>
		static bool _IncParserEngineWasChecked;
		static IIncrementalParserEngine _IncParserEngine;
		internal static IIncrementalParserEngine IncParserEngine {
			get {
				// The checked flag is set before the demand, so the service is demanded at most
				// once, and a nested access during the demand returns the current value without
				// demanding again.
				if (_IncParserEngineWasChecked)
					return _IncParserEngine;

				_IncParserEngineWasChecked = true;
				if (_IncParserEngine == null) {
					// The getter never assigns _IncParserEngine itself; it stays null unless the
					// setter is called. A failed demand is logged with a stack trace.
					DemandResult result = SolriNex.LoaderEngine.DemandService("IncrementalParser");
					if ((result & DemandResult.Failed) == DemandResult.Failed)
						DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Attempt to demand IncrementalParserServices has failed.");
				}
				return _IncParserEngine;
			}
			// A second non-null engine throws InvalidOperationException, while null may be
			// assigned at any time to clear it.
			set {
				if (_IncParserEngine != null && value != null)
					throw new InvalidOperationException("LanguageServices.IncParserEngine is already set.");
				_IncParserEngine = value;
			}
		}
	}
}
