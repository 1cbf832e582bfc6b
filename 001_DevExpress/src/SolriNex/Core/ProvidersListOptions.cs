using System;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Holds the per-user on/off state of every refactoring, navigation, code-modification and
    /// code-issue provider. All members are static, and each kind of provider has its own list and
    /// storage.
    /// </summary>
    public sealed class ProvidersListOptions
    {
        /// <summary>
        /// These names are the storage section names of the four lists, so renaming one leaves
        /// previously saved settings unread.
        /// </summary>
        private const string listName = "RefactoringsList";
        private const string STR_NavigationsList = "NavigationsList";
        private const string STR_CodeModsList = "CodeModsList";
        private const string STR_CodeIssuesList = "CodeIssuesList";

        private const string STR_Count = "Count";
        private const string STR_ProviderName = "ProviderName";
        private const string STR_DisplayName = "DisplayName";
        private const string STR_Enabled = "Enabled";
        private const string STR_General = "General";

        private static List<ProvidersListItem> _RefactoringsList;
        private static List<ProvidersListItem> _NavigationsList;
        private static List<ProvidersListItem> _CodeModsList;
        private static List<ProvidersListItem> _CodeIssuesList;

        /// <summary>
        /// Disable constructor.
        /// </summary>
        private ProvidersListOptions() {
        }

        #region Private Methods

        /// <summary>
        /// Rebuilds the list from the currently registered refactoring providers, with every entry
        /// enabled. Saved states are applied afterwards by LoadProviders. With no providers the
        /// list is empty, not null.
        /// </summary>
        private static List<ProvidersListItem> EnumerateRefactorings() {
            _RefactoringsList = new List<ProvidersListItem>();

            RefactoringProviderBase[] list = SolriNex.Refactoring.Providers;
            if (list == null)
                return _RefactoringsList;

            string providerName;
            string displayName;

            foreach (RefactoringProviderBase list_Value in list) {
                providerName = list_Value.ProviderName;
                displayName = list_Value.DisplayName;
                _RefactoringsList.Add(new ProvidersListItem(providerName, displayName, true));
            }

            return _RefactoringsList;
        }

        /// <summary>
        /// Rebuilds the navigation list from the registered providers, with every entry enabled
        /// until saved states are applied.
        /// </summary>
        private static List<ProvidersListItem> EnumerateNavigations() {
            _NavigationsList = new List<ProvidersListItem>();

            NavigationProviderBase[] list = SolriNex.Navigation.Providers;

            if (list == null)
                return _NavigationsList;

            string providerName;
            string displayName;

            foreach (NavigationProviderBase list_Value in list) {
                providerName = list_Value.ProviderName;
                displayName = list_Value.DisplayName;

                _NavigationsList.Add(new ProvidersListItem(providerName, displayName, true));
            }

            return _NavigationsList;
        }

        /// <summary>
        /// Rebuilds the code-modification list from the registered providers, with every entry
        /// enabled until saved states are applied.
        /// </summary>
        private static List<ProvidersListItem> EnumerateCodeMods() {
            _CodeModsList = new List<ProvidersListItem>();

            IEnumerable<ContentProvider> list = SolriNex.CodeMod.Providers;

            if (list == null)
                return _CodeModsList;

            string providerName;
            string displayName;

            foreach (ContentProvider list_Value in list) {
                providerName = list_Value.ProviderName;
                displayName = list_Value.DisplayName;

                _CodeModsList.Add(new ProvidersListItem(providerName, displayName, true));
            }

            return _CodeModsList;
        }

        /// <summary>
        /// Rebuilds the code-issue list from the registered providers, with every entry enabled
        /// until saved states are applied.
        /// </summary>
        private static List<ProvidersListItem> EnumerateCodeIssues() {
            _CodeIssuesList = new List<ProvidersListItem>();

            CodeIssueProvider[] list = SolriNex.Issues.Providers;

            if (list == null)
                return _CodeIssuesList;

            string providerName;
            string displayName;

            foreach (CodeIssueProvider list_Value in list) {
                providerName = list_Value.ProviderName;
                displayName = list_Value.DisplayName;

                _CodeIssuesList.Add(new ProvidersListItem(providerName, displayName, true));
            }

            return _CodeIssuesList;
        }

        /// <summary>
        /// Writes the entry count under the General section and each entry under indexed keys in
        /// the list section. For example, the third item is written as ProviderName2 and Enabled2.
        /// Display names are not stored.
        /// </summary>
        private static void SaveProviders(DecoupledStorage storage, string listName, int count, List<ProvidersListItem> providersHash) {
            // LoadProviders reads the count from this same General key, so both methods must keep
            // using it.
            storage.WriteInt32(STR_General, STR_Count, count);

            int i = 0;
            foreach (ProvidersListItem item in providersHash) {
                storage.WriteString(listName, STR_ProviderName + i.ToString(), item.ProviderName);
                storage.WriteBoolean(listName, STR_Enabled + i.ToString(), item.Enabled);
                i++;
            }
        }

        /// <summary>
        /// Linear search by provider name; the first match wins if names repeat. Returns null when
        /// no entry has the name.
        /// </summary>
        private static ProvidersListItem FindProviderListItemInHash(List<ProvidersListItem> providersHash, string providerName) {
            foreach (ProvidersListItem item in providersHash) {
                if (item.ProviderName == providerName)
                    return item;
            }

            return null;
        }

        private static ProvidersListItem FindProviderListItemInHash(List<ProvidersListItem> providersHash, ProvidersListItem item) {
            int result = providersHash.IndexOf(item);
            if (result >= 0)
                return providersHash[result];

            return null;
        }

        /// <summary>
        /// Applies saved enabled flags to entries already enumerated. Saved names with no matching
        /// provider are ignored. Providers absent from storage keep their default enabled state.
        /// </summary>
        private static void LoadProviders(DecoupledStorage storage, string listName, List<ProvidersListItem> providersHash) {
            // A missing count reads as 0, which leaves every entry at its default.
            int count = storage.ReadInt32(STR_General, STR_Count, 0);

            string providerName;
            bool enabled;
            ProvidersListItem item;

            for (int i = 0; i < count; i++) {
                providerName = storage.ReadString(listName, STR_ProviderName + i.ToString(), string.Empty);
                // A missing flag defaults to true, so providers are enabled unless they were
                // explicitly saved as disabled.
                enabled = storage.ReadBoolean(listName, STR_Enabled + i.ToString(), true);

                item = FindProviderListItemInHash(providersHash, providerName);
                if (item != null)
                    item.Enabled = enabled;
            }
        }

        private static void RefreshCodeIssuesUI() {
            SolriNex.Issues.RefreshActiveDocumentIssues();
        }
        #endregion


        #region Public Methods

        /// <summary>
        /// Load all list.
        /// </summary>
        public static void Load() {
            LoadRefactorings();
            LoadNavigations();
            LoadCodeMods();
            LoadCodeIssues();
        }

        /// <summary>
        /// Saves all list.
        /// </summary>
        public static void Save() {
            SaveRefactorings();
            SaveNavigations();
            SaveCodeMods();
            SaveCodeIssues();
        }

        /// <summary>
        /// Load the refactoring providers list.
        /// </summary>
        public static void LoadRefactorings() {
            LoadRefactorings(DefaultRefactoringsStorage);
        }

        /// <summary>
        /// Load the refactoring providers list given a DecoupledStorage.
        /// </summary>
        /// <param name="storage">A DecoupledStorage.</param>
        public static void LoadRefactorings(DecoupledStorage storage) {
            if (storage == null)
                return;

            // The list is re-enumerated before saved flags are applied, so each load starts from
            // the current set of providers.
            _RefactoringsList = EnumerateRefactorings();
            LoadProviders(storage, listName, _RefactoringsList);
        }

        /// <summary>
        /// Load the navigations list.
        /// </summary>
        public static void LoadNavigations() {
            LoadNavigations(DefaultNavigationsStorage);
        }

        /// <summary>
        /// Load the navigations list given a DecoupledStorage.
        /// </summary>
        /// <param name="storage">A DecoupledStorage.</param>
        public static void LoadNavigations(DecoupledStorage storage) {
            if (storage == null)
                return;

            _NavigationsList = EnumerateNavigations();
            LoadProviders(storage, STR_NavigationsList, _NavigationsList);
        }

        /// <summary>
        /// Load the code mods list.
        /// </summary>
        public static void LoadCodeMods() {
            LoadCodeMods(DefaultCodeModsStorage);
        }

        /// <summary>
        /// Load the code mods list given a DecoupledStorage.
        /// </summary>
        /// <param name="storage">A DecoupledStorage.</param>
        public static void LoadCodeMods(DecoupledStorage storage) {
            if (storage == null)
                return;

            _CodeModsList = EnumerateCodeMods();
            LoadProviders(storage, STR_CodeModsList, _CodeModsList);
        }

        /// <summary>
        /// Load the code issues list.
        /// </summary>
        public static void LoadCodeIssues() {
            LoadCodeIssues(DefaultCodeIssuesStorage);
        }

        /// <summary>
        /// Load the code issues list given a DecoupledStorage.
        /// </summary>
        /// <param name="storage">A DecoupledStorage.</param>
        public static void LoadCodeIssues(DecoupledStorage storage) {
            if (storage == null)
                return;

            _CodeIssuesList = EnumerateCodeIssues();
            LoadProviders(storage, STR_CodeIssuesList, _CodeIssuesList);
        }

        /// <summary>
        /// Save the refactoring providers.
        /// </summary>
        public static void SaveRefactorings() {
            SaveRefactorings(DefaultRefactoringsStorage);
        }

        /// <summary>
        /// Save the refactoring providers given a DecoupledStorage.
        /// </summary>
        /// <param name="storage">A DecoupledStorage.</param>
        public static void SaveRefactorings(DecoupledStorage storage) {
            if (storage == null)
                return;

            // The list must have been loaded or set first; it is dereferenced without a null
            // check.
            int count = _RefactoringsList.Count;
            SaveProviders(storage, listName, count, _RefactoringsList);
        }

        /// <summary>
        /// Save the navigation providers.
        /// </summary>
        public static void SaveNavigations() {
            SaveNavigations(DefaultNavigationsStorage);
        }

        /// <summary>
        /// Save the navigation providers given a DecoupledStorage.
        /// </summary>
        /// <param name="storage">A DecoupledStorage.</param>
        public static void SaveNavigations(DecoupledStorage storage) {
            if (storage == null)
                return;

            int count = _NavigationsList.Count;
            SaveProviders(storage, STR_NavigationsList, count, _NavigationsList);
        }

        /// <summary>
        /// Save the code mod providers.
        /// </summary>
        public static void SaveCodeMods() {
            SaveCodeMods(DefaultCodeModsStorage);
        }

        /// <summary>
        /// Save the code mod providers given a DecoupledStorage.
        /// </summary>
        /// <param name="storage">A DecoupledStorage.</param>
        public static void SaveCodeMods(DecoupledStorage storage) {
            if (storage == null)
                return;

            int count = _CodeModsList.Count;
            SaveProviders(storage, STR_CodeModsList, count, _CodeModsList);
        }

        /// <summary>
        /// Save the code issue providers.
        /// </summary>
        public static void SaveCodeIssues() {
            SaveCodeIssues(DefaultCodeIssuesStorage);
        }

        /// <summary>
        /// Save the code issue providers given a DecoupledStorage.
        /// </summary>
        /// <param name="storage">A DecoupledStorage.</param>
        public static void SaveCodeIssues(DecoupledStorage storage) {
            if (storage == null)
                return;

            int count = _CodeIssuesList.Count;
            SaveProviders(storage, STR_CodeIssuesList, count, _CodeIssuesList);

            // Refreshes the code issues of the active document so that a changed enabled state
            // shows at once.
            RefreshCodeIssuesUI();
        }

        /// <summary>
        /// Checks whether a navigation is enabled.
        /// </summary>
        /// <param name="navigationName">The navigation name.</param>
        /// <returns>true if the navigation is enabled. False otherwise.</returns>
        public static bool IsNavigationEnabled(string navigationName) {
            // The list is loaded lazily on first query.
            if (_NavigationsList == null)
                LoadNavigations();

            ProvidersListItem item = FindProviderListItemInHash(_NavigationsList, navigationName);
            // A name not found in the list counts as enabled, so unknown or newly added providers
            // are never filtered out.
            return (item == null || item.Enabled);
        }

        /// <summary>
        /// Checks whether a refactoring is enabled.
        /// </summary>
        /// <param name="refactoringName">The refactoring name.</param>
        /// <returns>true if the refactoring is enabled. False otherwise.</returns>
        public static bool IsRefactoringEnabled(string refactoringName) {
            if (_RefactoringsList == null)
                LoadRefactorings();

            ProvidersListItem item = FindProviderListItemInHash(_RefactoringsList, refactoringName);
            return (item == null || item.Enabled);
        }

        /// <summary>
        /// Checks whether a code mod is enabled.
        /// </summary>
        /// <param name="codModName">The code mod name.</param>
        /// <returns>true if the code mod is enabled. False otherwise.</returns>
        public static bool IsCodeModEnabled(string codModName) {
            if (_CodeModsList == null)
                LoadCodeMods();

            ProvidersListItem item = FindProviderListItemInHash(_CodeModsList, codModName);
            return (item == null || item.Enabled);
        }

        /// <summary>
        /// Checks whether a code issue is enabled.
        /// </summary>
        /// <param name="codeIssueName">The code issue name.</param>
        /// <returns>true if the code issue is enabled. False otherwise.</returns>
        public static bool IsCodeIssueEnabled(string codeIssueName) {
            if (_CodeIssuesList == null)
                LoadCodeIssues();

            ProvidersListItem item = FindProviderListItemInHash(_CodeIssuesList, codeIssueName);
            return (item == null || item.Enabled);
        }

        /// <summary>
        /// Returns true if any of the four lists reports the name as enabled. Because unknown names
        /// count as enabled, a provider disabled in one list still returns true unless the other
        /// three lists all contain it as disabled.
        /// </summary>
        public static bool IsEnabled(string providerName) {
            return (IsRefactoringEnabled(providerName) ||
                IsCodeModEnabled(providerName) ||
                IsNavigationEnabled(providerName) ||
                IsCodeIssueEnabled(providerName));
        }

        /// <summary>
        /// Set the refactoring provider's list.
        /// </summary>
        /// <param name="list">A set.</param>
        public static void SetRefactoringsList(List<ProvidersListItem> list) {
            // A null argument is replaced by an empty list, so later Save calls never meet a null
            // list.
            if (list == null)
                list = new List<ProvidersListItem>();

            _RefactoringsList = list;
        }

        /// <summary>
        /// Set the navigation provider's list.
        /// </summary>
        /// <param name="list">A set.</param>
        public static void SetNavigationsList(List<ProvidersListItem> list) {
            if (list == null)
                list = new List<ProvidersListItem>();

            _NavigationsList = list;
        }

        /// <summary>
        /// Set the code mod provider's list.
        /// </summary>
        /// <param name="list">A set.</param>
        public static void SetCodeModsList(List<ProvidersListItem> list) {
            if (list == null)
                list = new List<ProvidersListItem>();

            _CodeModsList = list;
        }

        /// <summary>
        /// Set the code issue provider's list.
        /// </summary>
        /// <param name="list">A set.</param>
        public static void SetCodeIssuesList(List<ProvidersListItem> list) {
            if (list == null)
                list = new List<ProvidersListItem>();

            _CodeIssuesList = list;
        }

        /// <summary>
        /// Get the refactoring providers list for a specific DecoupledStorage.
        /// </summary>
        /// <param name="storage">A DecoupledStorage.</param>
        /// <returns>The list.</returns>
        public static List<ProvidersListItem> GetRefactoringsList(DecoupledStorage storage) {
            // A null storage falls back to the default refactorings storage instead of leaving the
            // list unchanged.
            if (storage == null)
                LoadRefactorings();
            else
                LoadRefactorings(storage);

            return _RefactoringsList;
        }

        /// <summary>
        /// Get the navigations list for a specific DecoupledStorage.
        /// </summary>
        /// <param name="storage">A DecoupledStorage.</param>
        /// <returns>The list.</returns>
        public static List<ProvidersListItem> GetNavigationsList(DecoupledStorage storage) {
            if (storage == null)
                LoadNavigations();
            else
                LoadNavigations(storage);

            return _NavigationsList;
        }

        /// <summary>
        /// Get the code mods list for a specific DecoupledStorage.
        /// </summary>
        /// <param name="storage">A DecoupledStorage.</param>
        /// <returns>The list.</returns>
        public static List<ProvidersListItem> GetCodeModsList(DecoupledStorage storage) {
            if (storage == null)
                LoadCodeMods();
            else
                LoadCodeMods(storage);

            return _CodeModsList;
        }

        /// <summary>
        /// Get the code issues list for a specific DecoupledStorage.
        /// </summary>
        /// <param name="storage">A DecoupledStorage.</param>
        /// <returns>The list.</returns>
        public static List<ProvidersListItem> GetCodeIssuesList(DecoupledStorage storage) {
            if (storage == null)
                LoadCodeIssues();
            else
                LoadCodeIssues(storage);

            return _CodeIssuesList;
        }

        /// <summary>
        /// Disable a code issue.
        /// </summary>
        /// <param name="providerName">The code issue name</param>
        public static void DisableCodeIssue(string providerName) {
            // Nothing happens before the code-issue list has been loaded, and nothing happens for
            // an unknown name.
            if (_CodeIssuesList == null)
                return;

            ProvidersListItem item = FindProviderListItemInHash(_CodeIssuesList, providerName);
            if (item == null)
                return;

            item.Enabled = false;
            // Persists the change at once and refreshes the code issues shown in the editor.
            SaveCodeIssues();
        }

        #endregion

        #region Private Properties

        /// <summary>
        /// Accessor to the default refactoring providers storage.
        /// </summary>
        private static DecoupledStorage DefaultRefactoringsStorage {
            // Each access creates a new storage object for this section.
            get { return new DecoupledStorage(@"Editor\Refactoring", "Catalog"); }
        }

        /// <summary>
        /// Accessor to the default navigation providers storage.
        /// </summary>
        private static DecoupledStorage DefaultNavigationsStorage {
            get { return new DecoupledStorage(@"Editor\Navigation", "Catalog"); }
        }

        /// <summary>
        /// Accessor to the default code mod providers storage.
        /// </summary>
        private static DecoupledStorage DefaultCodeModsStorage {
            get { return new DecoupledStorage(@"Editor\Code Modification", "Catalog"); }
        }

        /// <summary>
        /// Accessor to the default code issue providers storage.
        /// </summary>
        private static DecoupledStorage DefaultCodeIssuesStorage {
            get { return new DecoupledStorage(@"Editor\Code Analysis", "Catalog"); }
        }

        #endregion
    }
}
