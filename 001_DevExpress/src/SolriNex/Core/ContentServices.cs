/*
 * Finds which content providers are available in the current editor context and runs them by name.
 * Providers walks the extension names in _Extensions, which start as "Refactoring" and "CodeMod".
 * GetAvailableContentProviders can sort providers by recorded complexity and checks each one
 * through CheckProviderAvailability, which times the check with TimeComplexityStorer. BeginUpdate
 * and EndUpdate keep a nesting count, and each time it falls to zero every provider in the checked
 * list has ClearCheckedAvailability called and the list is emptied. The IsAvailable overloads and
 * GetCodePreviewWindowInstance forward to a static Engine that is demanded from the loader the
 * first time it is needed.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Core.Content;
using DevExpress.SolriNex.Diagnostics.General;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Threading;

namespace DevExpress.SolriNex.Core
{
    public class ContentServices : Service, IContentService
    {
        public const string ExtensionName = "Content";
        /// <summary>
        /// Guarded by locking the list itself in AddCheckedProvider and ClearCheckedProviders.
        /// </summary>
        private List<ContentProvider> _CheckedProviders = new List<ContentProvider>();
        private List<string> _Extensions;
        /// <summary>
        /// Static, so one engine is shared by every instance.
        /// </summary>
        private static IContentService _Engine;
        /// <summary>
        /// Nesting depth of BeginUpdate calls; IsUpdating is true while it is above zero.
        /// </summary>
        private int _UpdateCount;

        /// <summary>
        /// List.Add allows duplicates, so a name registered twice makes Providers yield that
        /// extension's providers twice.
        /// </summary>
        internal ContentServices()
        {
            _Extensions = new List<string>();
            _Extensions.Add("Refactoring");
            _Extensions.Add("CodeMod");
        }

        protected internal override void InitializeService(InitializeCause cause)
        {
            ParserServices.RegisterContentService(this);
        }

        /// <summary>
        /// Providers is enumerated before _Extensions is set to null; after this, Providers and
        /// RegisterExtension would throw NullReferenceException.
        /// </summary>
        protected internal override void FinalizeService(FinalizeCause cause)
        {
            _CheckedProviders.Clear();
            TimeComplexityStorer.SaveData();
            foreach (ContentProvider provider in Providers)
                provider.Clear();
            _Extensions = null;
            _UpdateCount = 0;
            ParserServices.UnregisterContentService();
        }

        private List<ContentProvider> CheckedProvidersList
        {
            get { return _CheckedProviders; }
        }

        protected internal override string Name
        {
            get { return ExtensionName; }
        }

        /// <summary>
        /// The getter only demands the service and then returns the field, so the field must be
        /// assigned through the setter during the demand; on failure it logs and returns whatever
        /// the field holds, possibly null.
        /// </summary>
        internal static IContentService Engine
        {
            get
            {
                if (_Engine == null)
                {
                    DemandResult result = SolriNex.LoaderEngine.DemandService(ExtensionName);
                    if ((result & DemandResult.Failed) == DemandResult.Failed)
                        Log.SendErrorWithStackTrace("Attempt to demand IContentServices has failed.");
                }
                return _Engine;
            }
            // Null may always be assigned to clear the engine, but replacing a non-null engine
            // with another non-null one throws.
            set
            {
                if (_Engine != null && value != null)
                    throw new InvalidOperationException("IContentServices.Engine is already set.");
                _Engine = value;
            }
        }

        /// <summary>
        /// Case-sensitive match on ProviderName; the first match in enumeration order wins.
        /// </summary>
        private ContentProvider FindContentProvider(IEnumerable<ContentProvider> providers, string name)
        {
            if (providers == null)
                return null;
            foreach (ContentProvider provider in providers)
            {
                if (string.Compare(provider.ProviderName, name, false) == 0)
                    return provider;
            }
            return null;
        }

        /// <summary>
        /// Copies the sequence into a new list, so the caller's enumerable is read once and left
        /// unchanged; the order comes from ProviderComplexitySorter.
        /// </summary>
        private IEnumerable<ContentProvider> SortByComplexity(IEnumerable<ContentProvider> providers)
        {
            if(providers == null)
                return null;
            List<ContentProvider> sortedProviders = new List<ContentProvider>(providers);
            sortedProviders.Sort(new ProviderComplexitySorter());
            return sortedProviders;
        }

        /// <summary>
        /// The finally block ensures EndCalculation runs even when IsAvailable throws, so timing
        /// start and end calls stay paired.
        /// </summary>
        private bool CheckAvailability(ContentProvider provider)
        {
            if(provider == null)
                return false;
            TimeComplexityStorer.Instance.StartCalculation(provider);
            try
            {
                return provider.IsAvailable;
            }        
            finally
            {
                TimeComplexityStorer.Instance.EndCalculation();
            }
        }

        /// <summary>
        /// Re-sets the selection to its own range to raise selection events; it requires an active
        /// text document with an active view.
        /// </summary>
        private void SyncSelectionEvents()
        {
            // Force selection change (otherwise - if pressed Alt+Enter will not update window);
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            TextViewSelection selection = document.ActiveView.Selection;
            selection.Set(selection.Range);
        }

        private delegate bool AvailabilityCheck(ContentProvider provider);

        /// <summary>
        /// Async-capable providers are checked on the calling thread and their exceptions
        /// propagate; others are marshalled through SynchronizationManager.Invoke, and any
        /// exception there turns into false.
        /// </summary>
        protected bool CheckProviderAvailability(ContentProvider provider)
        {
            if(provider == null)
                return false;
            if (provider.SupportsAsyncMode)
                return CheckAvailability(provider);
            try
            {
                return (bool)SynchronizationManager.Invoke(new AvailabilityCheck(CheckAvailability), new object[] {provider});
            }
            catch
            {
                return false;
            }
        }

        protected IEnumerable<ContentProvider> GetAvailableContentProviders()
        {
            return GetAvailableContentProviders(false);
        }

        protected IEnumerable<ContentProvider> GetAvailableContentProviders(bool breakOnFirstAvailable)
        {
            return GetAvailableContentProviders(Providers, breakOnFirstAvailable);
        }

        protected IEnumerable<ContentProvider> GetAvailableContentProviders(IEnumerable<ContentProvider> providers, bool breakOnFirstAvailable)
        {
            return GetAvailableContentProviders(providers, breakOnFirstAvailable, null);
        }

        /// <summary>
        /// Lazy iterator, so nothing is checked until enumeration. Example: with providers A
        /// (unavailable), B and C and breakOnFirstAvailable true, the list is sorted first and only
        /// the first available one in sorted order is yielded. A null ea never aborts.
        /// </summary>
        protected IEnumerable<ContentProvider> GetAvailableContentProviders(IEnumerable<ContentProvider> providers, bool breakOnFirstAvailable, AsyncAvailabilityEventArgs ea)
        {
            if(breakOnFirstAvailable)
                providers = SortByComplexity(providers);
            foreach (ContentProvider provider in providers)
            {
                if (ea != null && ea.IsAborted)
                    break;
                if (CheckProviderAvailability(provider))
                {
                    yield return provider;
                    if (breakOnFirstAvailable)
                        break;
                }
            }
        }

        /// <summary>
        /// Null providers are ignored.
        /// </summary>
        internal void AddCheckedProvider(ContentProvider provider)
        {
            if(provider == null)
                return;
            lock(CheckedProvidersList)
                CheckedProvidersList.Add(provider);
        }

        /// <summary>
        /// The lock is held for the whole loop, so no provider can be added between clearing the
        /// providers and emptying the list.
        /// </summary>
        internal void ClearCheckedProviders()
        {
            lock(CheckedProvidersList)
            {
                foreach (ContentProvider provider in CheckedProvidersList)
                    provider.ClearCheckedAvailability();
                CheckedProvidersList.Clear();
            }
        }

        private bool RefactoringIsActive()
        {
            return (SolriNex.Refactoring != null) && (SolriNex.Refactoring.Active != null);
        }

        public ContentProvider Get(string name)
        {
            return FindContentProvider(Providers, name);
        }

        public void Execute(string name)
        {
            ContentProvider provider = Get(name);
            if (provider != null)
                provider.Execute();
        }

        public void RegisterExtension(string extensionName)
        {
            _Extensions.Add(extensionName);
        }

        /// <summary>
        /// Yields nothing while a refactoring is active; otherwise yields each non-null provider
        /// whose CanSolveIssue accepts the name, without checking availability. The active check
        /// runs when enumeration starts.
        /// </summary>
        public IEnumerable<ContentProvider> GetFixesForIssue(string issueName)
        {
            if(RefactoringIsActive())
                yield break;
            foreach (ContentProvider provider in Providers)
            {
                if (provider == null)
                    continue;
                if (provider.CanSolveIssue(issueName))
                {
                    yield return provider;
                }
            }
        }

        /// <summary>
        /// Collapses any nesting depth to zero in one call. Example: a depth of 3 is set to 1, then
        /// EndUpdate lowers it to 0 and clears the checked providers.
        /// </summary>
        public void ResetIsUpdating()
        {
            _UpdateCount = 1;
            EndUpdate();
        }

        public void BeginUpdate()
        {
            _UpdateCount++;
        }

        /// <summary>
        /// Clamping at zero keeps an unbalanced EndUpdate from leaving a negative depth, and each
        /// call that reaches zero clears the checked providers again.
        /// </summary>
        public void EndUpdate()
        {
            _UpdateCount--;
            if (_UpdateCount <= 0)
            {
                _UpdateCount = 0;
                ClearCheckedProviders();
            }
        }

        /// <summary>
        /// The parse and context update run before the checks so the checks see current code.
        /// AvailableProviders is read inside the update bracket, so all the checks belong to one
        /// batch. The finally block raises the after event and ends the update even if an earlier
        /// step throws.
        /// </summary>
        public ContentProvider[] GetAvailableContentProvidersAfterParse()
        {
            BeginUpdate();
            try
            {
                SyncSelectionEvents();
                SolriNex.SmartTags.HideSmartTag();
                SolriNex.Source.ParseIfTextChanged();
                SolriNex.SmartTags.UpdateContext();
                EventNexus.OnBeforeCheckRefactoringAvailability();
                return AvailableProviders;
            }        
            finally
            {
                EventNexus.OnAfterCheckRefactoringAvailability();
                EndUpdate();
            }
        }

        public virtual bool CanShowSmartTag
        {
            get
            {
                IEnumerable<ContentProvider> providers = GetAvailableContentProviders(true);
                if (providers == null)
                    return false;
                foreach (ContentProvider provider in providers)
                    return true;
                return false;
            }
        }

        /// <summary>
        /// Yields providers grouped by extension name, in the order the names were added.
        /// </summary>
        public virtual IEnumerable<ContentProvider> Providers
        {
            get
            {
                foreach (string extensionName in _Extensions)
                {
                    PlugInExtension[] providers = SolriNex.PlugInExtensions[extensionName];
                    if (providers == null)
                        continue;
                    foreach (ContentProvider provider in providers)
                    {
                        yield return provider;
                    }
                }
            }
        }

        /// <summary>
        /// Checks every provider with no early stop and returns the results in Providers order.
        /// </summary>
        public ContentProvider[] AvailableProviders
        {
            get
            {
                ArrayList list = new ArrayList();
                foreach (ContentProvider provider in GetAvailableContentProviders())
                {
                    list.Add(provider);
                }
                return (ContentProvider[]) list.ToArray(typeof (ContentProvider));
            }
        }

        /// <summary>
        /// Returns a new VSFeatures on each read.
        /// </summary>
        public VSFeatures VSFeatures
        {
            get { return new VSFeatures(); }
        }

        public bool IsUpdating
        {
            get { return _UpdateCount > 0; }
        }

        #region Engine
        /// <summary>
        /// Uses provider.Name, whereas Get matches on ProviderName; a null provider throws
        /// NullReferenceException.
        /// </summary>
        public bool IsAvailable(ContentProvider provider, IElement element)
        {
            return IsAvailable(provider.Name, element);
        }
        /// <summary>
        /// Issue checking defaults to true.
        /// </summary>
        public bool IsAvailable(string providerName, IElement element)
        {
            return IsAvailable(providerName, element, true);
        }

        /// <summary>
        /// Throws NullReferenceException if Engine is still null after the demand.
        /// </summary>
        public bool IsAvailable(string providerName, IElement element, bool checkIssues)
        {
            return Engine.IsAvailable(providerName, element, checkIssues);
        }

        public bool IsAvailable(string providerName, ScopeResolveResult resolveResult, IElement element, bool checkIssues)
        {
            return Engine.IsAvailable(providerName, resolveResult, element, checkIssues);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public ICodePreviewWindowBase GetCodePreviewWindowInstance(object textView, SourcePoint point, bool moveByHalfLineUp, bool drawBottom)
        {
            return Engine.GetCodePreviewWindowInstance(textView, point, moveByHalfLineUp, drawBottom);
        }
        #endregion
    }
}
