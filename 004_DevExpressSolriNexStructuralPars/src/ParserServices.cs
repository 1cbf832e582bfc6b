/*
 * Keeps one static registry of service implementations that the structural parser reaches through
 * a single class. Apart from the loader, each service has a private field, a Register method that
 * rejects null and stores the instance, an Unregister method that clears it, a Has property, and a
 * getter that throws InvalidOperationException when the Has check is false. Most Has properties
 * first ask a registered loader to Demand a named item lazily, so a service can appear on first
 * use; this only happens while a loader is registered. The language helpers forward to the
 * language service, picking an overload by the element's language ID, and return neutral values
 * (false, empty string, the element's name, null or the first operand type) when no language
 * service is available. The static constructor installs the structural parser services object with
 * a logger that forwards to the parser Log.
 */
using System;
using System.ComponentModel;

using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.Common;
using DevExpress.ZenmeRix.CodeStyle;
using DevExpress.SolriNex.StructuralParser.Diagnostics;
using Log = DevExpress.SolriNex.Diagnostics.Parser.Log;

namespace DevExpress.SolriNex.StructuralParser {
    /// <summary>
    /// Sealed, with a private constructor and only static members, so all state lives in static
    /// fields shared by every caller in the application domain.
    /// </summary>
    public sealed class ParserServices {
        //---------------------------------------------------------------------
        // Static Members
        //------------------------------------------
        static ParserServices() {
            // The static constructor runs once, before the first access to any static member here,
            // so the holder below is filled before any registration or lookup through this class.
            StructuralParserServices sps = new StructuralParserServices();
            // The logger passes each message on to the parser Log, so structural parser output and
            // parser output share one log.
            sps.SetLogger(new ZenmeRixMessageLogger());
            // Publishes the configured instance through the holder's static property, so code that
            // only knows the holder can reach it.
            StructuralParserServicesHolder.StructuralParserServices = sps;
        }

        /// <summary>
        /// Blocks instantiation; every use goes through the static members.
        /// </summary>
        private ParserServices() {
        }

        /// <summary>
        /// Each field holds the one registered implementation of its service, or null before
        /// registration or after Unregister; its Has property reads it, and its getter returns it
        /// after validation.
        /// </summary>
        static ILanguageService _LanguageService;
        static ISourceModelService _SourceModelService;
        static ISolutionService _SolutionService;
        static ICodeModelService _CodeModelService;
        static IProfilingService _ProfilingService;
        static IRefactoringService _RefactoringService;
        static IStringService _StringService;
        static IXmlDocParser _XmlDocParser;
        static IExpressionSimplifier _ExpressionSimplifier;
        static ISourceTreeResolver _SourceTreeResolver;
        /// <summary>
        /// Unlike the other services, the loader has no public getter and its Has check never
        /// demands anything; while it is set, most other Has properties use it to Demand their own
        /// service.
        /// </summary>
        static ILoaderService _LoaderService;
        /// <summary>
        /// Document services and synchronization are never loaded on demand: their Has checks are
        /// plain null tests, so they must be registered explicitly before their getters are read.
        /// </summary>
        static IDocumentServices _DocumentServices;
        static ISynchronizationService _Synchronization;
        static IContentService _ContentService;
        static IIssueService _IssueService;
        static ISearcherService _SearcherService;
        static IVSSettingsService _VSSettingsService;
        static IGraphicsService _GraphicsService;
        static ICodeStyleServices _CodeStyleServices;

        //---------------------------------------------------------------------
        // Private Methods
        //------------------------------------------

        /// <summary>
        /// Verifies that Language service was registered
        /// </summary>
        static void ValidateLanguageService() {
            // Reading HasLanguageService can ask the loader to Demand the language item, so this
            // check may register the service as a side effect before it decides whether to throw.
            if (HasLanguageService == false)
                throw new InvalidOperationException("ParserServices.LanguageService: LanguageService must be registered before calling.");
        }
        /// <summary>
        /// Same pattern as the language check: the Has property may demand the Source item first,
        /// and the exception is thrown only if the field is still null afterwards.
        /// </summary>
        static void ValidateSourceModelService() {
            if (HasSourceModelService == false)
                throw new InvalidOperationException("ParserServices.SourceModelService: SourceModelService must be registered before calling.");
        }
        static void ValidateSolutionService() {
            if (HasSolutionService == false)
                throw new InvalidOperationException("ParserServices.SolutionService: SolutionService must be registered before calling.");
        }

        /// <summary>
        /// Verifies that CodeModel service was registered
        /// </summary>
        static void ValidateCodeModelService() {
            if (HasCodeModelService == false)
                throw new InvalidOperationException("ParserServices.CodeModelService: CodeModelService must be registered before calling.");
        }
        static void ValidateProfilingService() {
            if (HasProfilingService == false)
                throw new InvalidOperationException("ParserServices.ProfilingService: ProfilingService must be registered before calling.");
        }
        static void ValidateRefactoringService() {
            if (HasRefactoringService == false)
                throw new InvalidOperationException("ParserServices.RefactoringService: RefactoringService must be registered before calling.");
        }
        static void ValidateStringService() {
            if (HasStringService == false)
                throw new InvalidOperationException("ParserServices.StringService: StringService must be registered before calling.");
        }

        static void ValidateXmlDocParser() {
            if (HasXmlDocParser == false)
                throw new InvalidOperationException("ParserServices.XmlDocParser: XmlDocParser must be registered before calling.");
        }
        static void ValidateExpressionSimplifier() {
            if (HasExpressionSimplifier == false)
                throw new InvalidOperationException("ParserServices.ExpressionSimplifier: ExpressionSimplifier must be registered before calling.");
        }
        static void ValidateSourceTreeResolver() {
            if (HasSourceTreeResolver == false)
                throw new InvalidOperationException("ParserServices.SourceTreeResolver: SourceTreeResolver must be registered before calling.");
        }
        /// <summary>
        /// HasDocumentServices never triggers loading, so this throws whenever
        /// RegisterDocumentServices was not called or UnregisterDocumentServices cleared the field.
        /// </summary>
        static void ValidateDocumentServices() {
            if (HasDocumentServices == false)
                throw new InvalidOperationException("ParserServices.DocumentServices: DocumentServices must be registered before calling.");
        }
        /// <summary>
        /// The synchronization check is also a plain null test with no loader involvement, so only
        /// an explicit RegisterSynchronizationService call makes it pass.
        /// </summary>
        static void ValidateSynchronizationService() {
            if (HasSynchronizationService == false)
                throw new InvalidOperationException("ParserServices.Synchronization: DocumentServices must be registered before calling.");
        }
        static void ValidateContentService() {
            if (HasContentService == false)
                throw new InvalidOperationException("ParserServices.ContentService: ContentService must be registered before calling.");
        }
        static void ValidateCodeStyleService() {
            if (HasCodeStyleService == false)
                throw new InvalidOperationException("ParserServices.CodeStyleService: CodeStyleService must be registered before calling.");
        }
        static void ValidateIssueService()
        {
            // HasIssueService demands the item under the key CodeIssue, so a loader must know that
            // key for lazy loading of this service to work.
            if (!HasIssueService)
                throw new InvalidOperationException("ParserServices.IssueService: IssueService must be registered before calling.");
        }

        static void ValidateVSSettingsService()
        {
            if (!HasVSSettingsService)
                throw new InvalidOperationException("ParserServices.VSSettingsService: VSSettingsService must be registered before calling.");
        }

        static void ValidateGraphicsService()
        {
            if (!HasGraphicsService)
                throw new InvalidOperationException("ParserServices.GraphicsService: GraphicsService must be registered before calling.");
        }

        static void ValidateSearcherService() {
            if (HasSearcherService == false)
                throw new InvalidOperationException("ParserServices.SearchService: SearchService must be registered before calling.");
        }

        /// <summary>
        /// Private plain null test, checked by every lazily loading Has property before it calls
        /// Demand, so those properties never call into a missing loader.
        /// </summary>
        static bool HasLoaderService { get { return _LoaderService != null; } }

        //---------------------------------------------------------------------
        class ZenmeRixMessageLogger : ILogger {
            /// <summary>
            /// Each member passes its arguments unchanged to the static method of the same name on
            /// the parser Log; nothing is filtered or formatted here.
            /// </summary>
            public void Send(string message) {
                Log.Send(message);
            }
            public void SendError(string message) {
                Log.SendError(message);
            }
            public void SendErrorWithStackTrace(string message) {
                Log.SendErrorWithStackTrace(message);
            }
            public void SendWarning(string message) {
                Log.SendWarning(message);
            }
            public void SendException(Exception value) {
                Log.SendException(value);
            }
            /// <summary>
            /// The overload with a message sends both the text and the exception in one Log call.
            /// </summary>
            public void SendException(string message, Exception value) {
                Log.SendException(message, value);
            }
        }


        //---------------------------------------------------------------------
        // Register/Unregister Entries
        //------------------------------------------------------------
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterLanguageService(ILanguageService service) {
            // Null is rejected so a registered field is never null; use UnregisterLanguageService
            // to clear it. A second call silently replaces the earlier instance.
            if (service == null)
                throw new ArgumentNullException("service");
            _LanguageService = service;
        }


        /// <summary>
        /// After clearing, the next LanguageService read throws unless the loader's Demand
        /// registers a new instance first; the language helpers return their fallback values
        /// meanwhile.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterLanguageService() {
            _LanguageService = null;
        }

        /// <summary>
        /// Stores the source model service; HasSourceModelService demands it under the key Source
        /// when the field is empty.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterSourceModelService(ISourceModelService service) {
            if (service == null)
                throw new ArgumentNullException("service");
            _SourceModelService = service;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterSourceModelService() {
            _SourceModelService = null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterSolutionService(ISolutionService service) {
            if (service == null)
                throw new ArgumentNullException("service");
            _SolutionService = service;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterSolutionService() {
            _SolutionService = null;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterCodeModelService(ICodeModelService service) {
            if (service == null)
                throw new ArgumentNullException("service");
            _CodeModelService = service;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterCodeModelService() {
            _CodeModelService = null;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterProfilingService(IProfilingService service) {
            if (service == null)
                throw new ArgumentNullException("service");
            _ProfilingService = service;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterProfilingService() {
            _ProfilingService = null;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterRefactoringService(IRefactoringService service) {
            if (service == null)
                throw new ArgumentNullException("service");
            _RefactoringService = service;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterRefactoringService() {
            _RefactoringService = null;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterStringService(IStringService service) {
            if (service == null)
                throw new ArgumentNullException("service");
            _StringService = service;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterStringService() {
            _StringService = null;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterXmlDocParser(IXmlDocParser parser) {
            if (parser == null)
                throw new ArgumentNullException("parser");
            // When a loader is present, the parser is also recorded with it as a lazily demandable
            // item named XmlDocParser, the key HasXmlDocParser later passes to Demand. This runs
            // before the field is assigned, so if the loader call throws, the parser stays
            // unregistered; with no loader yet, the step is skipped.
            if (HasLoaderService)
                _LoaderService.RegisterDemandableItem(DemandType.Lazy, "XmlDocParser");
            _XmlDocParser = parser;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterXmlDocParser() {
            _XmlDocParser = null;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterExpressionSimplifier(IExpressionSimplifier simplifier) {
            if (simplifier == null)
                throw new ArgumentNullException("simplifier");
            // Same order as RegisterXmlDocParser: the loader is told of a lazy
            // ExpressionSimplifier item first, then the field is set.
            if (HasLoaderService)
                _LoaderService.RegisterDemandableItem(DemandType.Lazy, "ExpressionSimplifier");
            _ExpressionSimplifier = simplifier;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterExpressionSimplifier() {
            _ExpressionSimplifier = null;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterSourceTreeResolver(ISourceTreeResolver resolver) {
            if (resolver == null)
                throw new ArgumentNullException("resolver");
            // The loader records SourceTreeResolver as a lazy item before the resolver is stored;
            // without a loader only the field is set.
            if (HasLoaderService)
                _LoaderService.RegisterDemandableItem(DemandType.Lazy, "SourceTreeResolver");
            _SourceTreeResolver = resolver;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterSourceTreeResolver() {
            _SourceTreeResolver = null;
        }
        /// <summary>
        /// Registering the loader later does not go back and record XmlDocParser,
        /// ExpressionSimplifier or SourceTreeResolver instances already stored; those
        /// RegisterDemandableItem calls happen only inside their own Register methods.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterLoaderService(ILoaderService service) {
            if (service == null)
                throw new ArgumentNullException("service");
            _LoaderService = service;
        }

        /// <summary>
        /// Once the loader is cleared, every Has property becomes a plain null test and nothing is
        /// loaded on demand.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterLoaderService() {
            _LoaderService = null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterDocumentServices(IDocumentServices services) {
            if (services == null)
                throw new ArgumentNullException("services");
            _DocumentServices = services;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterDocumentServices() {
            _DocumentServices = null;
        }

        /// <summary>
        /// This pair has no EditorBrowsable attribute, so editors list it normally, unlike the
        /// other Register and Unregister methods.
        /// </summary>
        public static void RegisterSynchronizationService(ISynchronizationService service) {
            if(service == null)
                throw new ArgumentNullException("service");
            _Synchronization = service;
        }
        
        public static void UnregisterSynchronizationService() {
            _Synchronization = null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterContentService(IContentService service) {
            if (service == null)
                throw new ArgumentNullException("service");
            _ContentService = service;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterContentService() {
            _ContentService = null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterCodeStyleService(ICodeStyleServices service) {
            if (service == null)
                throw new ArgumentNullException("service");
            _CodeStyleServices = service;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterCodeStyleService() {
            _CodeStyleServices = null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterIssueService(IIssueService service)
        {
            if (service == null)
                throw new ArgumentNullException("service");
            _IssueService = service;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterIssueService()
        {
            _IssueService = null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterVSSettingsService(IVSSettingsService service)
        {
            if (service == null)
                throw new ArgumentNullException("service");
            _VSSettingsService = service;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterVSSettingsService()
        {
            _VSSettingsService = null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterGraphicsService(IGraphicsService service)
        {
            if (service == null)
                throw new ArgumentNullException("service");
            _GraphicsService = service;
        }

        /// <summary>
        /// Clears the graphics field; the next HasGraphicsService read will demand the Graphics
        /// item again if a loader is registered.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterGraphicstService()
        {
            _GraphicsService = null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void RegisterSearcherService(ISearcherService service) {
            if (service == null)
                throw new ArgumentNullException("service");
            _SearcherService = service;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void UnregisterSearcherService() {
            _SearcherService = null;
        }

        /// <summary>
        /// Needs no registered service, so it works at any time. Each listed editor version maps to
        /// the parser version member of the same name.
        /// </summary>
        public static ParserVersion GetParserVersion(VisualStudioVersion vsVersion) {
            switch (vsVersion) {
                case VisualStudioVersion.BetaVisualStudio2003:
                    return ParserVersion.BetaVisualStudio2003;
                case VisualStudioVersion.VisualStudio2004:
                    return ParserVersion.VisualStudio2004;
                case VisualStudioVersion.VisualStudio2005:
                    return ParserVersion.VisualStudio2005;
                case VisualStudioVersion.VisualStudio2008:
                    return ParserVersion.VisualStudio2008;
                case VisualStudioVersion.VisualStudio2010:
                    return ParserVersion.VisualStudio2010;;
                // Values not listed never throw; they get the same parser version as the fourth
                // listed case.
                default:
                    return ParserVersion.VisualStudio2008;
            }
        }

        /// <summary>
        /// Detects if specified reference is a built-in type.
        /// </summary>
        /// <param name="reference">IReferenceExpression to evaluate</param>
        /// <returns>True if it's a built-in type.</returns>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool IsBuiltInType(IReferenceExpression reference) {
            // A null reference returns false before the language service is touched, so it never
            // triggers a loader demand.
            if (reference == null)
                return false;
            // HasLanguageService may load the service through the loader; if it is still absent,
            // the answer is false rather than an exception.
            if (!HasLanguageService)
                return false;
            // The LanguageService getter validates again, but the field is now set, so
            // HasLanguageService skips Demand on this second read.
            string languageID = ParserServices.LanguageService.GetLanguageID(reference);
            // A null or empty language ID sends only the name to the service; any other ID selects
            // the overload that takes it. For example, an ID of "" calls IsBuiltInType(name).
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.IsBuiltInType(reference.Name);
            else
                return ParserServices.LanguageService.IsBuiltInType(reference.Name, languageID);
        }

        /// <summary>
        /// Detects if specified reference is a keyword.
        /// </summary>
        /// <param name="reference">IReferenceExpression to evaluate</param>
        /// <returns>True if it's a keyword.</returns>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool IsKeyword(IReferenceExpression reference) {
            // Same guard order and language-ID dispatch as the reference overload of
            // IsBuiltInType, asking about keywords instead of built-in types.
            if (reference == null)
                return false;
            if (!HasLanguageService)
                return false;
            string languageID = ParserServices.LanguageService.GetLanguageID(reference);
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.IsKeyword(reference.Name);
            else
                return ParserServices.LanguageService.IsKeyword(reference.Name, languageID);
        }

        /// <summary>
        /// Only the presence of the service is checked here; the element, null or not, is handed to
        /// the service as is.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool IsInVisualBasic(IElement element) {
            if (!HasLanguageService)
                return false;
            return ParserServices.LanguageService.IsInVisualBasic(element);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool IsInCPlusPlus(IElement element) {
            if (!HasLanguageService)
                return false;
            return ParserServices.LanguageService.IsInCPlusPlus(element);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool IsInCSharp(IElement element) {
            if (!HasLanguageService)
                return false;
            return ParserServices.LanguageService.IsInCSharp(element);
        }

        /// <summary>
        /// The language ID is passed on even when null or empty, unlike the helpers that switch
        /// overloads on an empty ID.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool IsCaseSensitiveLanguage(IElement element) {
            if (!HasLanguageService)
                return false;
            string languageID = ParserServices.LanguageService.GetLanguageID(element);
            return ParserServices.LanguageService.IsCaseSensitiveLanguage(languageID);
        }

        /// <summary>
        /// The empty-name check comes before the service check, so an empty name returns an empty
        /// string without asking the loader for anything.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GetFullTypeName(string simpleName) {
            if (string.IsNullOrEmpty(simpleName))
                return string.Empty;
            if (!HasLanguageService)
                return string.Empty;
            return ParserServices.LanguageService.GetFullTypeName(simpleName);
        }

        /// <summary>
        /// The language ID is forwarded as is, with no fallback to the ID-less overload when it is
        /// empty.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GetFullTypeName(string simpleName, string languageID) {
            if (string.IsNullOrEmpty(simpleName))
                return string.Empty;
            if (!HasLanguageService)
                return string.Empty;
            return ParserServices.LanguageService.GetFullTypeName(simpleName, languageID);
            }

        /// <summary>
        /// Returns an empty string for a null reference or a missing service; otherwise the full
        /// name comes from the service, chosen by the reference's language ID as in IsBuiltInType.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GetFullTypeName(IReferenceExpression reference) {
            if (reference == null)
                return string.Empty;
            if (!HasLanguageService)
                return string.Empty;
            string languageID = ParserServices.LanguageService.GetLanguageID(reference);
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.GetFullTypeName(reference.Name);
            else
                return ParserServices.LanguageService.GetFullTypeName(reference.Name, languageID);
        }

        /// <summary>
        /// Mirror of the reference overload of GetFullTypeName, returning the simple name of the
        /// referenced type with the same fallbacks.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GetSimpleTypeName(IReferenceExpression reference) {
            if (reference == null)
                return string.Empty;
            if (!HasLanguageService)
                return string.Empty;
            string languageID = ParserServices.LanguageService.GetLanguageID(reference);
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.GetSimpleTypeName(reference.Name);
            else
                return ParserServices.LanguageService.GetSimpleTypeName(reference.Name, languageID);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GetSimpleTypeName(string fullName) {
            if (string.IsNullOrEmpty(fullName))
                return string.Empty;
            if (!HasLanguageService)
                return string.Empty;
            return ParserServices.LanguageService.GetSimpleTypeName(fullName);
        }

        /// <summary>
        /// Delegates with skipLanguageMapping set to false, so both overloads share one set of
        /// guards.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GetSimpleTypeName(string fullName, string languageID) {
            return GetSimpleTypeName(fullName, languageID, false);
        }

        /// <summary>
        /// Empty input or a missing service yields an empty string; otherwise all three arguments
        /// are forwarded unchanged.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GetSimpleTypeName(string fullName, string languageID, bool skipLanguageMapping) {
            if (string.IsNullOrEmpty(fullName))
                return string.Empty;
            if (!HasLanguageService)
                return string.Empty;            return ParserServices.LanguageService.GetSimpleTypeName(fullName, languageID, skipLanguageMapping);
        }

        /// <summary>
        /// An empty name returns false before any loader demand; only non-empty names reach the
        /// service.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool IsBuiltInType(string typeName) {
            if (string.IsNullOrEmpty(typeName))
                return false;
            if (!HasLanguageService)
                return false;
            return ParserServices.LanguageService.IsBuiltInType(typeName);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool IsBuiltInType(string typeName, string languageID) {
            if (string.IsNullOrEmpty(typeName))
                return false;
            if (!HasLanguageService)
                return false;
            return ParserServices.LanguageService.IsBuiltInType(typeName, languageID);
        }

        /// <summary>
        /// Without a language service the element's Name is returned as a fallback text instead of
        /// an empty string; a null element still yields empty.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GenerateElement(LanguageElement element) {
            if (element == null)
                return string.Empty;
            if (!HasLanguageService)
                return element.Name;
            return ParserServices.LanguageService.GenerateElement(element);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GenerateElement(LanguageElement element, int precedingWhiteSpaceCount) {
            if (element == null)
                return string.Empty;
            if (!HasLanguageService)
                return element.Name;
            return ParserServices.LanguageService.GenerateElement(element, precedingWhiteSpaceCount);
        }

        /// <summary>
        /// Uses a whitespace count of zero, so it gives the same result as the four-argument
        /// overload called with 0.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GenerateElement(LanguageElement element, string languageID) {
            return GenerateElement(element, languageID, 0);
        }

        /// <summary>
        /// No range check happens here, so a negative whitespace count reaches the service
        /// unchanged.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GenerateElement(LanguageElement element, string languageID, int precedingWhiteSpaceCount) {
            if (element == null)
                return string.Empty;
            if (!HasLanguageService)
                return element.Name;
            return ParserServices.LanguageService.GenerateElement(element, languageID, precedingWhiteSpaceCount);
        }

        /// <summary>
        /// Returns an empty string without a language service; otherwise the language ID read from
        /// start picks between the overload taking only op and count and the one that also takes
        /// the ID.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GetOverloadableOperatorName(IElement start, OperatorType op, int count) {
            if (!HasLanguageService)
                return string.Empty;
            string languageID = ParserServices.LanguageService.GetLanguageID(start);
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.GetOverloadableOperatorName(op, count);
            else
                return ParserServices.LanguageService.GetOverloadableOperatorName(op, count, languageID);
        }

        /// <summary>
        /// Returns false without a language service; a non-empty language ID of start selects the
        /// ID-specific overload, otherwise the parameterless one is called.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool SupportsOutParameters(IElement start) {
            if (!HasLanguageService)
                return false;
            string languageID = ParserServices.LanguageService.GetLanguageID(start);
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.SupportsOutParameters();
            else
                return ParserServices.LanguageService.SupportsOutParameters(languageID);
        }

        /// <summary>
        /// Same fallback and ID dispatch as SupportsOutParameters, asking instead whether the
        /// language separates prototypes from implementations.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool SupportsPrototypesAndImplementations(IElement start) {
            if (!HasLanguageService)
                return false;
            string languageID = ParserServices.LanguageService.GetLanguageID(start);
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.SupportsPrototypesAndImplementations();
            else
                return ParserServices.LanguageService.SupportsPrototypesAndImplementations(languageID);
        }

        /// <summary>
        /// Same fallback and ID dispatch pattern; false when no language service can be found.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool CheckBaseMemberVirtualModifier(IElement start) {
            if (!HasLanguageService)
                return false;
            string languageID = ParserServices.LanguageService.GetLanguageID(start);
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.CheckBaseMemberVirtualModifier();
            else
                return ParserServices.LanguageService.CheckBaseMemberVirtualModifier(languageID);
        }

        /// <summary>
        /// Without a language service the first operand's type is returned unchanged; for example,
        /// combining firstType with secondType then just yields firstType.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static PrimitiveType GetBinaryOperatorType(IElement start, PrimitiveType firstType, PrimitiveType secondType) {
            if (!HasLanguageService)
                return firstType;
            string languageID = ParserServices.LanguageService.GetLanguageID(start);
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.GetBinaryOperatorType(firstType, secondType);
            else
                return ParserServices.LanguageService.GetBinaryOperatorType(firstType, secondType, languageID);
        }

        /// <summary>
        /// The ID-specific overload receives a second argument of true, which the ID-less overload
        /// does not take.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool SupportsParenslessCalls(IElement start) {
            if (!HasLanguageService)
                return false;
            string languageID = ParserServices.LanguageService.GetLanguageID(start);
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.SupportsParenslessCalls();
            else
                return ParserServices.LanguageService.SupportsParenslessCalls(languageID, true);
        }

        /// <summary>
        /// Passes true as the second argument to the ID-specific overload, as
        /// SupportsParenslessCalls does.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool SupportsRootMembers(IElement start) {
            if (!HasLanguageService)
                return false;
            string languageID = ParserServices.LanguageService.GetLanguageID(start);
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.SupportsRootMembers();
            else
                return ParserServices.LanguageService.SupportsRootMembers(languageID, true);
        }

        /// <summary>
        /// Returns null rather than throwing when no language service is available, so callers must
        /// handle null. With an empty language ID the service's active element builder is returned
        /// instead of one chosen by ID.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static ElementBuilder GetElementBuilder(IElement start) {
            if (!HasLanguageService)
                return null;
            string languageID = ParserServices.LanguageService.GetLanguageID(start);
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.GetActiveElementBuilder();
            else
                return ParserServices.LanguageService.GetElementBuilder(languageID);
        }

        /// <summary>
        /// Returns false without a language service; otherwise dispatches on the language ID of
        /// start like the other Supports helpers.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool SupportsImplicitPointers(IElement start) {
            if (!HasLanguageService)
                return false;
            string languageID = ParserServices.LanguageService.GetLanguageID(start);
            if (string.IsNullOrEmpty(languageID))
                return ParserServices.LanguageService.SupportsImplicitPointers();
            else
                return ParserServices.LanguageService.SupportsImplicitPointers(languageID);
        }

        /// <summary>
        /// Returns a value indicting whether this parser version supports "partial classes"
        /// </summary>
        /// <returns>True if ParserVersion supports Partial Classes, False if not.</returns>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool SupportsPartialClasses() {
            // No element is involved, so the service is asked without any language ID; false if it
            // cannot be found.
            if (!HasLanguageService)
                return false;
            return ParserServices.LanguageService.SupportsPartialClasses();
        }

        /// <summary>
        /// Reading this property can have a side effect: when the field is null and a loader
        /// exists, it asks the loader to Demand the Language item, and the result is whatever the
        /// field holds once Demand returns. While the field stays null, each read calls Demand
        /// again, since nothing records a failed attempt.
        /// </summary>
        public static bool HasLanguageService {
            get {
                if (_LanguageService == null && HasLoaderService) {
                    _LoaderService.Demand(DemandType.Lazy, "Language");
                }
                return _LanguageService != null;
            }
        }
        public static bool HasSourceModelService {
            get {
                if (_SourceModelService == null && HasLoaderService) {
                    // The demand key is Source, not the full service name.
                    _LoaderService.Demand(DemandType.Lazy, "Source");
                }
                return _SourceModelService != null;
            }
        }
        public static bool HasSolutionService {
            get {
                if (_SolutionService == null && HasLoaderService) {
                    _LoaderService.Demand(DemandType.Lazy, "Solution");
                }
                return _SolutionService != null;
            }
        }

        public static bool HasCodeModelService {
            get {
                if (_CodeModelService == null && HasLoaderService) {
                    _LoaderService.Demand(DemandType.Lazy, "CodeModel");
                }
                return _CodeModelService != null;
            }
        }
        public static bool HasProfilingService {
            get {
                if (_ProfilingService == null && HasLoaderService) {
                    _LoaderService.Demand(DemandType.Lazy, "Profiling");
                }
                return _ProfilingService != null;
            }
        }

        public static bool HasRefactoringService {
            get {
                if (_RefactoringService == null && HasLoaderService) {
                    _LoaderService.Demand(DemandType.Lazy, "Refactoring");
                }
                return _RefactoringService != null;
            }
        }

        public static bool HasStringService {
            get {
                if (_StringService == null && HasLoaderService) {
                    // The demand key is Strings, in the plural, unlike the service's name.
                    _LoaderService.Demand(DemandType.Lazy, "Strings");
                }
                return _StringService != null;
            }
        }
        
        public static bool HasXmlDocParser {
            get {
                if (_XmlDocParser == null && HasLoaderService) {
                    _LoaderService.Demand(DemandType.Lazy, "XmlDocParser");
                }
                return _XmlDocParser != null;
            }
        }

        public static bool HasExpressionSimplifier {
            get {
                if (_ExpressionSimplifier == null && HasLoaderService) {
                    _LoaderService.Demand(DemandType.Lazy, "ExpressionSimplifier");
                }
                return _ExpressionSimplifier != null;
            }
        }

        public static bool HasSourceTreeResolver {
            get {
                if (_SourceTreeResolver == null && HasLoaderService) {
                    _LoaderService.Demand(DemandType.Lazy, "SourceTreeResolver");
                }
                return _SourceTreeResolver != null;
            }
        }

        /// <summary>
        /// Plain null test with no lazy loading; true only after RegisterDocumentServices.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool HasDocumentServices { get { return _DocumentServices != null; } }

        /// <summary>
        /// Plain null test; the synchronization service is never demanded from the loader.
        /// </summary>
        public static bool HasSynchronizationService { get { return _Synchronization != null; } }

        public static bool HasContentService {
            get {
                if (_ContentService == null && HasLoaderService) {
                    _LoaderService.Demand(DemandType.Lazy, "Content");
                }
                return _ContentService != null;
            }
        }

        public static bool HasCodeStyleService {
            get {
                if (_CodeStyleServices == null && HasLoaderService) {
                    _LoaderService.Demand(DemandType.Lazy, "CodeStyle");
                }
                return _CodeStyleServices != null;
            }
        }

        public static bool HasIssueService
        {
            get
            {
                if (_IssueService == null && HasLoaderService)
                {
                    // Lazy loading for the issue service uses the key CodeIssue.
                    _LoaderService.Demand(DemandType.Lazy, "CodeIssue");
                }
                return _IssueService != null;
            }
        }

        public static bool HasVSSettingsService
        {
            get
            {
                if (_VSSettingsService == null && HasLoaderService)
                {
                    _LoaderService.Demand(DemandType.Lazy, "VSSettings");
                }
                return _VSSettingsService != null;
            }
        }

        public static bool HasGraphicsService
        {
            get
            {
                if (_GraphicsService == null && HasLoaderService)
                {
                    _LoaderService.Demand(DemandType.Lazy, "Graphics");
                }
                return _GraphicsService != null;
            }
        }

        public static bool HasSearcherService {
            get {
                if (_SearcherService == null && HasLoaderService) {
                    _LoaderService.Demand(DemandType.Lazy, "Searcher");
                }
                return _SearcherService != null;
            }
        }

        /// <summary>
        /// Validation may load the service through the Has property before the field is read, so an
        /// instance registered by Demand is returned on the first call. If nothing is registered,
        /// the getter throws instead of returning null.
        /// </summary>
        public static ILanguageService LanguageService {
            get {
                ValidateLanguageService();
                return _LanguageService;
            }
        }
        public static ISourceModelService SourceModelService {
            get {
                ValidateSourceModelService();
                return _SourceModelService;
            }
        }
        public static ISolutionService SolutionService {
            get {
                ValidateSolutionService();
                return _SolutionService;
            }
        }

        public static ICodeModelService CodeModelService {
            get {
                ValidateCodeModelService();
                return _CodeModelService;
            }
        }
        public static IRefactoringService RefactoringService {
            get {
                ValidateRefactoringService();
                return _RefactoringService;
            }
        }
        public static IProfilingService ProfilingService {
            get {
                ValidateProfilingService();
                return _ProfilingService;
            }
        }
        public static IStringService StringService {
            get {
                ValidateStringService();
                return _StringService;
            }
        }
        public static IXmlDocParser XmlDocParser {
            get {
                ValidateXmlDocParser();
                return _XmlDocParser;
            }
        }
        public static IExpressionSimplifier ExpressionSimplifier {
            get {
                ValidateExpressionSimplifier();
                return _ExpressionSimplifier;
            }
        }
        public static ISourceTreeResolver SourceTreeResolver {
            get {
                ValidateSourceTreeResolver();
                return _SourceTreeResolver;
            }
        }

        /// <summary>
        /// Never loaded on demand; throws until RegisterDocumentServices has been called.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static IDocumentServices DocumentServices
        {
            get
            {
                ValidateDocumentServices();
                return _DocumentServices;
            }
        }
        /// <summary>
        /// Throws InvalidOperationException until RegisterSynchronizationService has been called,
        /// since its Has check never uses the loader.
        /// </summary>
        public static ISynchronizationService Synchronization
        {
            get {
                ValidateSynchronizationService();
                return _Synchronization;
            }
        }

        public static IContentService ContentService
        {
            get {
                ValidateContentService();
                return _ContentService;
            }
        }

        public static ICodeStyleServices CodeStyleService
        {
            get {
                ValidateCodeStyleService();
                return _CodeStyleServices;
            }
        }

        public static IIssueService IssueService
        {
            get
            {
                ValidateIssueService();
                return _IssueService;
            }
        }

        public static IVSSettingsService VSSettingsService
        {
            get
            {
                ValidateVSSettingsService();
                return _VSSettingsService;
            }
        }

        public static IGraphicsService GraphicsService
        {
            get
            {
                ValidateGraphicsService();
                return _GraphicsService;
            }
        }

        public static ISearcherService SearcherService {
            get {
                ValidateSearcherService();
                return _SearcherService;
            }
        }
    }
}
