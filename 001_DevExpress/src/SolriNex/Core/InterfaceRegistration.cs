/*
 * Connects engine implementations to the static service classes that expose them. Each Register
 * method first stores the engine in its service's static property and then registers a named
 * demandable item with the loader at DemandType.Hard. Because the engine is stored first, a setter
 * that refuses a second engine throws before the loader is told anything. The Unregister methods
 * only clear the property and never call the loader. FinalizeService clears ten of the engines
 * when the service is finalized.
 */
namespace DevExpress.SolriNex.Core
{
    using System.ComponentModel;
    using DevExpress.SolriNex.VisualStudio;
    using DevExpress.SolriNex.Common;
    using DevExpress.ZenmeRix.Parser;
    using DevExpress.SolriNex.StructuralParser;

    /// <summary>
    /// Hidden from IntelliSense and property browsers, although it stays public.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public sealed class InterfaceRegistration : Service
    {
        #region Engines
        /// <summary>
        /// Only this assembly can create the service.
        /// </summary>
        internal InterfaceRegistration() { }

        /// <summary>
        /// Clears ten engine slots whatever the cause, so those services fall back to their
        /// no-engine behaviour; setting null is accepted even when nothing is registered.
        /// </summary>
        protected internal override void FinalizeService(FinalizeCause cause)
        {
            HintServices.Engine = null;
            IntellassistServices.Engine = null;
            LinkedIdentifierServices.Engine = null;
            MarkerServices.Engine = null;
            TextExpansionServices.Engine = null;
            TemplateServices.Engine = null;
            KeyboardServices.Engine = null;
            DialogServices.Engine = null;
            RegExServices.Engine = null;
            CodeStyleServices.Engine = null;
        }

        #region Service implementation
        protected internal override string Name { get { return "Interfaces"; } }
        #endregion Service implementation

        /// <summary>
        /// Every Register method follows this two-step order: store the engine, then register the
        /// item name with the loader.
        /// </summary>
        public void RegisterCodeStyleEngine(DevExpress.ZenmeRix.CodeStyle.ICodeStyleServices engine)
        {
            CodeStyleServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "CodeStyle");
        }
        public void RegisterDialogEngine(IDialogEngine engine)
        {
            DialogServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "Dialogs");
        }
        public void RegisterExpansionEngine(ITextExpansionEngine engine)
        {
            TextExpansionServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "Expansions");
        }
        public void RegisterHintingEngine(IHintingEngine engine)
        {
            HintServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "Hinting");
        }
        /// <summary>
        /// IntellassistServices throws if an engine is already registered, so
        /// UnregisterIntellassistEngine must run before a replacement is registered; when it
        /// throws, the loader registration is skipped.
        /// </summary>
        public void RegisterIntellassistEngine(IIntellassistEngine engine)
        {
            IntellassistServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "Intellassist");
        }
        /// <summary>
        /// The incremental parser engine lives on LanguageServices, not on a service of its own.
        /// </summary>
        public void RegisterIncrementalParserEngine(IIncrementalParserEngine engine)
        {
            LanguageServices.IncParserEngine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "IncrementalParser");
        }
        public void RegisterLinkedIdentifierEngine(ILinkedIdentifierEngine engine)
        {
            LinkedIdentifierServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "LinkedIdentifiers");
        }
        public void RegisterTextFieldEngine(ITextFieldEngine engine)
        {
            TextFieldServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "TextFields");
        }
        public void RegisterTestRunnerEngine(ITestRunnerEngine engine)
        {
            TestServices.TestRunnerEngine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "TestRunner");
        }
        /// <summary>
        /// Shares LinkedIdentifierServices with the single-document engine but uses a separate
        /// property and a separate item name.
        /// </summary>
        public void RegisterMultiDocumentLinkedIdentifierEngine(IMultiDocumentLinkedIdentifierEngine engine)
        {
            LinkedIdentifierServices.MultiDocumentEngine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "MultiDocumentLinkedIdentifiers");
        }
        public void RegisterMarkerEngine(IMarkerEngine engine)
        {
            MarkerServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "Markers");
        }
        public void RegisterProfilingEngine(IProfilingEngine engine)
        {
            ProfilingServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "Profiling");
        }
        public void RegisterRefactoringEngine(IRefactoringEngine engine)
        {
            RefactoringServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "Refactoring");
        }
        public void RegisterRegExEngine(IRegExEngine engine)
        {
            RegExServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "RegEx");
        }
        /// <summary>
        /// KeyboardServices also subscribes to the engine's Updated event when it is set, and
        /// throws if an engine is already present; the item name "Key" matches
        /// KeyboardServices.Name.
        /// </summary>
        public void RegisterShortcutEngine(IShortcutEngine engine)
        {
            KeyboardServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "Key");
        }
        public void RegisterTemplateEngine(ITemplateEngine engine)
        {
            TemplateServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "Templates");
        }
        public void RegisterXPOEngine(DevExpress.ZenmeRix.XPO.IXPOServices engine)
        {
            XPOServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "XPO");
        }
        public void RegisterCodeSmellEngine(ICodeSmellEngine engine)
        {
            IssueServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "CodeIssue");
        }
        public void RegisterContentEngine(IContentService engine)
        {
            ContentServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "Content");
        }
        public void RegisterFeatureEngine(IFeatureService engine)
        {
            FeatureService.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "FeatureUI");
        }
        public void RegisterSmartTagEngine(ISmartTagEngine engine)
        {
            SmartTagServices.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "SmartTags");
        }
        public void RegisterProgressEngine(IProgressService engine)
        {
            ProgressService.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "ProgressService");
        }
        /// <summary>
        /// Reaches the unit-test service through the Testing namespace.
        /// </summary>
        public void RegisterUnitTestEngine(Testing.IUnitTestServiceEngine engine)
        {
            Testing.UnitTestService.Engine = engine;
            SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Hard, "UnitTestService");
        }
        /// <summary>
        /// Unregistering only clears the engine slot; the item registered with the loader stays as
        /// it was.
        /// </summary>
        public void UnregisterCodeStyleEngine()
        {
            CodeStyleServices.Engine = null;
        }

        public void UnregisterDialogEngine()
        {
            DialogServices.Engine = null;
        }

        public void UnregisterExpansionEngine()
        {
            TextExpansionServices.Engine = null;
        }

        public void UnregisterHintingEngine()
        {
            HintServices.Engine = null;
        }

        public void UnregisterIntellassistEngine()
        {
            // Clearing this slot is what allows a later RegisterIntellassistEngine call to
            // succeed.
            IntellassistServices.Engine = null;
        }

        public void UnregisterIncrementalParserEngine()
        {
            LanguageServices.IncParserEngine = null;
        }

        public void UnregisterLinkedIdentifierEngine()
        {
            LinkedIdentifierServices.Engine = null;
        }

        public void UnregisterTextFieldEngine()
        {
            TextFieldServices.Engine = null;
        }

        public void UnregisterTestRunnerEngine()
        {
            TestServices.TestRunnerEngine = null;
        }

        public void UnregisterMultiDocumentLinkedIdentifierEngine()
        {
            LinkedIdentifierServices.MultiDocumentEngine = null;
        }

        public void UnregisterMarkerEngine()
        {
            MarkerServices.Engine = null;
        }

        public void UnregisterProfilingEngine()
        {
            ProfilingServices.Engine = null;
        }

        public void UnregisterRefactoringEngine()
        {
            RefactoringServices.Engine = null;
        }

        public void UnregisterRegExEngine()
        {
            RegExServices.Engine = null;
        }

        public void UnregisterShortcutEngine()
        {
            // Setting null also unsubscribes KeyboardServices from the old engine's Updated event.
            KeyboardServices.Engine = null;
        }

        public void UnregisterTemplateEngine()
        {
            TemplateServices.Engine = null;
        }
        public void UnregisterXPOEngine()
        {
            XPOServices.Engine = null;
        }
        public void UnregisterCodeSmellEngine()
        {
            IssueServices.Engine = null;
        }
        public void UnregisterContentEngine()
        {
            ContentServices.Engine = null;
        }
        /// <summary>
        /// Like the other Unregister methods, these four only null out their engine property.
        /// </summary>
        public void UnRegisterFeatureEngine()
        {
            FeatureService.Engine = null;
        }
        public void UnRegisterSmartTagEngine()
        {
            SmartTagServices.Engine = null;
        }
        public void UnRegisterProgressEngine()
        {
            ProgressService.Engine = null;
        }
        public void UnRegisterUnitTestEngine()
        {
            Testing.UnitTestService.Engine = null;
        }
        #endregion
    }
}
