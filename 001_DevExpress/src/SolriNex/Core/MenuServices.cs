/*
 * Builds and maintains the add-in's top-level popup in the IDE main menu bar. The popup holds a
 * tool windows submenu, new plug-in and community plug-in buttons, and load and unload buttons.
 * InitializeService finds the popup or inserts it right after Tools, records and hides the items
 * already in it, then adds its own items while the popup stays hidden. When the loaded event
 * fires, ehZenmeRixLoaded reads visibility and caption from the product manager, the local machine
 * registry, the current user registry and then user storage, so later sources win. It then either
 * restores only the pre-existing items or lays out the full menu. The popup and its buttons live
 * in static fields, so they are shared across instances until FinalizeService clears them;
 * debugger mode events toggle the new plug-in button in the meantime.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.Menus;
using EnvDTE;
using Extensibility;
using System.Collections.Generic;
using System.ComponentModel;
using Microsoft.Win32;
using System.Threading;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;
using System.Windows.Forms;
using DevExpress.SolriNex.VSCore;
using DevExpress.SolriNex.Diagnostics.Menus;

namespace DevExpress.SolriNex.Core {
    /// <summary>
    /// Runs as the service named "Menu"; the internal constructor leaves creation to code inside
    /// the assembly, which calls InitializeService and FinalizeService around its lifetime.
    /// </summary>
    public sealed class MenuServices : Service {
        const string STR_VisualizeToolbar = "ZenmeRix Visualize";
        const string URL_CommunityPlugins = "http://code.google.com/p/dxcorecommunityplugins";
        /// <summary>
        /// Fallback search key for FindZenmeRixMenu: the popup's bar name stays the same when the
        /// caption has been changed through the MenuCaption setting, so a caption search alone
        /// could miss it.
        /// </summary>
        internal const string BARNAME_ZenmeRix = "DevExpress";
        internal const string BARNAME_ToolWindows = "ToolWindows";

        internal const string CAPTION_About = "&About...";
        internal const string CAPTION_CheckForUpdate = "&Check for Update...";
        internal const string CAPTION_ZenmeRix = "DevE&xpress";
        internal const string CAPTION_NewPlugIn = "&New Plug-in...";
        internal const string CAPTION_CommunityPlugIns = "Community Plug-ins...";
        internal const string CAPTION_ToolWindows = "Tool &Windows";
        /// <summary>
        /// The Load and Unload captions are excluded, ignoring case, when the pre-existing items
        /// are recorded, so those two buttons are never hidden or restored along with the other
        /// items.
        /// </summary>
        internal const string CAPTION_Load = "&Load";
        internal const string CAPTION_UnLoad = "&Unload";
        /// <summary>
        /// Value name read from the registry as an integer (1 hides, any other integer shows) and
        /// from user storage as a boolean (true hides).
        /// </summary>
        internal const string REG_HideMenuKey = "HideMenu";
        internal const string REG_MenuCaption = "MenuCaption";
        internal const string CAPTION_UserGuide = "User &Guide...";
        /// <summary>
        /// When true, the popup is shown in full no matter what SetZenmeRixMenuProperties computes;
        /// it starts false in InitializeService and gets its real value only in ehZenmeRixLoaded.
        /// </summary>
        bool _CRMenuVisibility;
        string _MenuCaption;

        MenuBar _Main;
        /// <summary>
        /// These static references outlive one service instance: InitializeService rebuilds the
        /// menu only while _ZenmeRixMenu is null, and CleanUpMenuItems sets the popup references
        /// back to null.
        /// </summary>
        static IMenuPopup _ZenmeRixMenu;
        static IMenuPopup _ToolWindowsSubMenu;
        static IMenuButton _NewPlugInButton;
        static IMenuButton _CommunityPlugInsButton;
        static IMenuButton _UnLoadButton;
        static IMenuButton _LoadButton;

        VisualizeBar _VisualizeToolBar;

        LanguageElement _PopupMember;
        string _ZenmeRixMenuName;
        string _ToolWindowsMenuName;
        /// <summary>
        /// Popups handed out by CreateMenuContainer, created on first use and deleted from the menu
        /// in FinalizeService.
        /// </summary>
        List<IMenuControl> _HandledControls;
        /// <summary>
        /// Keys are the controls that were visible in the popup before this service added anything.
        /// FinalizeService sets the field to null, and SaveDXMenuInitialItems creates it again on
        /// the next initialization.
        /// </summary>
        private Dictionary<IMenuControl, MenuControlState> _InitialDXMenuItems = new Dictionary<IMenuControl, MenuControlState>();
        private InitializeCause _InitializeCause;

        /// <summary>
        /// Snapshot of an item's position and separator flag at the moment it was recorded.
        /// </summary>
        class MenuControlState {
            public MenuControlState(int index, bool beginsGroup) {
                this.index = index;
                this.beginsGroup = beginsGroup;
            }
            int index;
            public int Index { get { return index; } }
            bool beginsGroup;
            public bool BeginsGroup { get { return beginsGroup; } }
        }

        internal MenuServices() {
        }

        /// <summary>
        /// Subscribes to the loaded event before any menu work, so settings can still be applied
        /// later even though the popup is first built with defaults only.
        /// </summary>
        protected internal override void InitializeService(InitializeCause cause) {
            EventNexus.ZenmeRixLoaded += new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
            _InitializeCause = cause;

            try {

                _CRMenuVisibility = false;
                _MenuCaption = CAPTION_ZenmeRix;

                _Main = Manager.Menus.MainMenuBar;
                if (_Main == null) {
                    Log.SendError("Could not locate Visual Studio .NET main menu.");
                    return;
                }

                if (_ZenmeRixMenu == null) {
                    VerifyZenmeRixMenu();
                    // This must run before our own items are added, so that only items already in
                    // the menu are recorded as initial and hidden until ehZenmeRixLoaded decides
                    // whether to restore them.
                    SaveDXMenuInitialItems(true);

                    // The menu stays hidden until ehZenmeRixLoaded has read the registry and user
                    // settings; the caption set here is only the default.
                    _ZenmeRixMenu.Visible = false;
                    _ZenmeRixMenu.Caption = _MenuCaption;

                    CreateToolWindowsSubMenu();
                    CreateNewPlugInMenu();
                    CreateCommunityPlugInsMenu();
                }
                // Enabled is set on every initialization because a popup found again by
                // FindZenmeRixMenu may still be disabled from an earlier unload in
                // FinalizeService.
                _ZenmeRixMenu.Enabled = true;

                // Cached for the ZenmeRixMenuName and ToolWindowsMenuName properties.
                _ZenmeRixMenuName = _ZenmeRixMenu.Bar.Name;
                _ToolWindowsMenuName = _ToolWindowsSubMenu.Bar.Name;

                bool keepInitialMenuItems;
                // At this point _CRMenuVisibility is still false, so visibility depends only on
                // keepInitialMenuItems; ehZenmeRixLoaded calls this again once the settings have
                // been read.
                SetZenmeRixMenuProperties(out keepInitialMenuItems);

            } catch (Exception e) {
                Log.SendException(e);
            } finally {
                // These subscriptions sit in finally, so they are registered even when the main
                // menu is missing or setup throws, and FinalizeService can always remove them.
                EventNexus.DebuggerEnterRunMode += new DebuggerEnterRunModeHandler(ehDebuggerEnterRunMode);
                EventNexus.DebuggerEnterDesignMode += new DebuggerEnterDesignModeHandler(ehDebuggerEnterDesignMode);
                EventNexus.DebuggerEnterBreakMode += new DebuggerEnterBreakModeHandler(ehDebuggerEnterBreakMode);
            }
        }

        protected internal override void FinalizeService(FinalizeCause cause) {
            // A newly created delegate for the same target and method compares equal, so removing
            // it this way detaches the handler added in InitializeService.
            EventNexus.DebuggerEnterRunMode -= new DebuggerEnterRunModeHandler(ehDebuggerEnterRunMode);
            EventNexus.DebuggerEnterDesignMode -= new DebuggerEnterDesignModeHandler(ehDebuggerEnterDesignMode);
            EventNexus.DebuggerEnterBreakMode -= new DebuggerEnterBreakModeHandler(ehDebuggerEnterBreakMode);

            CleanUpHandledControls();
            if (_UnLoadButton != null)
                _UnLoadButton.Click -= new MenuButtonClickEventHandler(UnLoadButton_Click);

            // On unload, the items this service added are hidden and removed, and the Load button
            // stays visible at the end so the user can load again; if there is no Load button, the
            // whole popup is disabled. For any other cause, the Load button is still shown, and
            // both static button references are dropped.
            if (cause == FinalizeCause.Unload && _ZenmeRixMenu != null) {
                HideInActiveControls();
                if (_LoadButton != null) {
                    _LoadButton.BeginGroup = false;
                    _LoadButton.Visible = true;
                    _LoadButton.Enabled = true;
                    _LoadButton.MoveToEnd();
                } else
                    _ZenmeRixMenu.Enabled = false;
            } else {
                if (_LoadButton != null) {
                    _LoadButton.BeginGroup = false;
                    _LoadButton.Visible = true;
                    _LoadButton.Enabled = true;
                    _LoadButton.MoveToEnd();
                }
                _LoadButton = null;
                _UnLoadButton = null;
            }

            // Only the references are cleared here; the popup and its pre-existing items stay in
            // the IDE menu, which is why FindZenmeRixMenu can find them again later.
            CleanUpMenuItems();
            _InitialDXMenuItems = null;
            _Main = null;
            Manager.Menus.ClearAll();
        }

        private void VerifyZenmeRixMenu() {
            _ZenmeRixMenu = FindZenmeRixMenu();
            if (_ZenmeRixMenu == null) {
                // Insert menu after Tools...
                MenuBar toolBar = Bars[VsCommonBar.Tools];
                if (toolBar == null) {
                    Log.SendError("Could not locate Visual Studio .NET \"Tools\" menu.");
                    return;
                }
                // Tools is matched by its localized caption, so the lookup also works in IDE
                // languages other than English.
                IMenuPopup toolsMenu = _Main.FindByCaption(ControlType.Popup, toolBar.LocalizedName) as IMenuPopup;
                if (toolsMenu == null) {
                    Log.SendError("Could not locate Visual Studio .NET \"Tools\" menu.");
                    return;
                }
                // Insert at toolsMenu.Index + 1 to place the menu right after Tools. If Tools is
                // not found, _ZenmeRixMenu stays null and the caller's use of it throws into
                // InitializeService's catch.
                _ZenmeRixMenu = _Main.Insert(toolsMenu.Index + 1, ControlType.Popup) as IMenuPopup;
            }
        }

        /// <summary>
        /// Prefers a popup that has items. It first tries the default caption; if that match is
        /// empty or missing, it scans the main bar for popups whose bar name is BARNAME_ZenmeRix
        /// and returns the first non-empty one. If all matches are empty, it returns the last one
        /// scanned. Example: the caption match is empty and two bar-name matches are also empty, so
        /// the second bar-name match is returned. If there is no enumerator, the caption result is
        /// returned, which may be null.
        /// </summary>
        private IMenuPopup FindZenmeRixMenu() {
            IMenuPopup result = _Main.FindByCaption(ControlType.Popup, CAPTION_ZenmeRix) as IMenuPopup;
            if (result != null && result.Count > 0)
                return result;


            IEnumerator enumerator = _Main.GetEnumerator();
            if (enumerator == null)
                return result;

            while (enumerator.MoveNext()) {
                IMenuPopup menuPopup = enumerator.Current as IMenuPopup;
                if ((menuPopup != null) && (menuPopup.Bar.Name == BARNAME_ZenmeRix)) {
                    result = menuPopup;
                    if (menuPopup.Count > 0)
                        return menuPopup;
                }
            }
            return result;
        }

        private void CreateToolWindowsSubMenu() {
            // The submenu is added here, but SetPositionsOfMenus moves it to the top and shows it
            // only if it has items.
            _ToolWindowsSubMenu = _ZenmeRixMenu.AddPopup();
            _ToolWindowsSubMenu.Caption = CAPTION_ToolWindows;
        }

        private void CreateNewPlugInMenu() {
            _NewPlugInButton = _ZenmeRixMenu.AddButton();
            _NewPlugInButton.Caption = CAPTION_NewPlugIn;
            _NewPlugInButton.Click += new MenuButtonClickEventHandler(ehNewPlugInButton_Click);
        }

        /// <summary>
        /// After the first call the field is null, so a second call returns at once.
        /// </summary>
        private void DestroyNewPlugInMenu() {
            if (_NewPlugInButton == null)
                return;
            _NewPlugInButton.Delete();
            _NewPlugInButton = null;
        }

        private void CreateCommunityPlugInsMenu() {
            _CommunityPlugInsButton = _ZenmeRixMenu.AddButton();
            _CommunityPlugInsButton.Caption = CAPTION_CommunityPlugIns;
            _CommunityPlugInsButton.Click += new MenuButtonClickEventHandler(ehCommunityPlugInsButton_Click);
        }

        /// <summary>
        /// A null dictionary, as left by FinalizeService, counts as empty.
        /// </summary>
        private bool MenuWasEmptyBeforeZenmeRixLoading() {
            return _InitialDXMenuItems == null || _InitialDXMenuItems.Count == 0;
        }

        private void SetZenmeRixMenuProperties(out bool keepInitialMenuItems) {
            bool isAutoLoad = _InitializeCause == InitializeCause.Connection && !global::DevExpress.SolriNex.Core.SolriNex.LoadedAsAutoLoadContext;
            bool hasOnlyCRProducts = RegistryContainsCRProductsOnly();
            // The name is inverted: wasEmpty is true when the menu already held items before
            // loading, because MenuWasEmptyBeforeZenmeRixLoading is negated here.
            bool wasEmpty = !MenuWasEmptyBeforeZenmeRixLoading();

            // Example: the cause is not Connection, the popup held two items before loading, and
            // the registry holds only the keys "SolriNex" and "Menus". Then isAutoLoad is false
            // and hasOnlyCRProducts is true, so keepInitialMenuItems is false and visibility
            // depends on _CRMenuVisibility alone.
            keepInitialMenuItems = isAutoLoad || (wasEmpty && !hasOnlyCRProducts);

            // This is the same as _CRMenuVisibility || keepInitialMenuItems.
            _ZenmeRixMenu.Visible = _CRMenuVisibility ? _CRMenuVisibility : keepInitialMenuItems;
            _ZenmeRixMenu.Caption = _MenuCaption;
        }

        private void CleanUpMenuItems() {
            _NewPlugInButton = null;
            _CommunityPlugInsButton = null;
            _ToolWindowsSubMenu = null;
            _NewPlugInButton = null;
            _ZenmeRixMenu = null;
        }

        /// <summary>
        /// Deletes every container created through CreateMenuContainer from the IDE menu, then
        /// drops the list so a later CreateMenuContainer call starts a new one.
        /// </summary>
        private void CleanUpHandledControls() {
            if (_HandledControls == null) {
                return;
            }
            foreach (IMenuControl control in _HandledControls) {
                control.Delete();
            }
            _HandledControls = null;
        }

        private bool IsLoadButton(IMenuControl control) {
            if (_LoadButton == null) {
                return false;
            }
            // Matches by caption rather than by reference, so any button showing the Load caption
            // is kept.
            return control is IMenuButton && ((IMenuButton)control).Caption == _LoadButton.Caption;
        }

        /// <summary>
        /// Works in two passes: first it collects and hides the controls added by this service,
        /// then it removes them, so the popup is not changed while it is being enumerated. A failed
        /// Remove is ignored, so the remaining controls are still processed.
        /// </summary>
        private void HideInActiveControls() {
            if (_ZenmeRixMenu == null) {
                return;
            }
            var enumerator = _ZenmeRixMenu.GetEnumerator();
            if (enumerator == null) {
                return;
            }
            IMenuControl control = null;
            List<IMenuControl> controlsToRemove = new List<IMenuControl>();
            while (enumerator.MoveNext()) {
                control = enumerator.Current as IMenuControl;
                if (control != null && !IsLoadButton(control) && !WasInMenuBeforeZenmeRixLoading(control)) {
                    controlsToRemove.Add(control);
                    control.Visible = false;
                    control.Enabled = false;
                }
            }
            foreach (IMenuControl control1 in controlsToRemove) {
                try {
                    _ZenmeRixMenu.Remove(control1);
                } catch {
                }
            }
        }


        private bool IsCRProduct(ProductModule[] crProducts, string registryProductKey) {
            if(crProducts == null || string.IsNullOrEmpty(registryProductKey))
                return false;
            // The match ignores case and uses substrings, so any key containing "idetools",
            // "solrinex" or "refactor" counts. crProducts is only checked for null.
            registryProductKey = registryProductKey.ToLower();
            return registryProductKey.Contains("idetools") || registryProductKey.Contains("solrinex") || registryProductKey.Contains("refactor");
        }

        private bool IsMenuRelatedProduct(string registryProductKey) {
            if (string.IsNullOrEmpty(registryProductKey))
                return false;
            registryProductKey = registryProductKey.ToLower();
            // Example: a key named "MainMenuTools" counts as menu-related, and so does "MENU"
            // because the text is lowered first.
            return registryProductKey.Contains("menu");
        }

        /// <summary>
        /// Flattens a registry tree into leaf key names; a key that has subkeys adds its leaves
        /// instead of its own name. Example: the subkeys A (holding B, and C holding D) and E give
        /// [B, D, E]. A null key or no subkeys gives an empty array.
        /// </summary>
        private string[] GetAllKeyNames(RegistryKey key) {
            List<string> result = new List<string>();
            if(key == null)
                return result.ToArray();
            string[] namesOfUnrelatedProducts = key.GetSubKeyNames();
            if (namesOfUnrelatedProducts == null)
                return result.ToArray();
            for(int i = 0; i < namesOfUnrelatedProducts.Length; i++) {
                string registryProductKey = namesOfUnrelatedProducts[i];
                RegistryKey currentProductKey = key.OpenSubKey(registryProductKey);
                if (currentProductKey != null && currentProductKey.SubKeyCount > 0) {
                    string[] productSubKeyNames = GetAllKeyNames(currentProductKey);
                    if (productSubKeyNames != null)
                        result.AddRange(productSubKeyNames);
                } else
                    result.Add(registryProductKey);
            }
            return result.ToArray();
        }

        /// <summary>
        /// Only the direct subkey names are checked. A null key or a null name list counts as true,
        /// and one name that is neither menu-related nor matched by IsCRProduct makes the result
        /// false. Example: "SolriNex", "Menus" and "Charts" give false because of "Charts".
        /// </summary>
        private bool RegistryContainsCRProductsOnly(RegistryKey key) {
            if(key == null)
                return true;
            string[] keys = key.GetSubKeyNames();
            if (keys == null)
                return true;
            ProductModule[] modules = ProductManager.ProductModules;
            for(int i = 0; i < keys.Length; i++) {
                string registryProductKey = keys[i];
                if(!IsMenuRelatedProduct(registryProductKey) && !IsCRProduct(modules, registryProductKey))
                    return false;
            }
            return true;
        }

        bool RegistryContainsCRProductsOnly() {
            // A missing key gives null, which the overload treats as true; a using block accepts a
            // null resource.
            using (RegistryKey root = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\DevExpress"))
                return RegistryContainsCRProductsOnly(root);
        }


        private void ReadProductManagerValues() {
            // Sets the baseline visibility; the registry and user storage reads that follow may
            // override it.
            _CRMenuVisibility = !ProductManager.HidesMenu;
        }

        private void ReadCurrentUserValues(string registryRoot) {
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(registryRoot))
                ReadRegistryValues(key);
        }

        private void ReadLocalMachineValues(string registryRoot) {
            using (RegistryKey key = Registry.LocalMachine.OpenSubKey(registryRoot))
                ReadRegistryValues(key);
        }

        private void ReadRegistryValues(RegistryKey key) {
            if (key == null)
                return;
            object hideMenu = key.GetValue(REG_HideMenuKey);
            // Only integer values, which the registry returns for DWORD data, are taken into
            // account; any other type leaves the current visibility as it is.
            if (hideMenu != null && hideMenu.GetType() == typeof(int)) {
                if ((int)hideMenu == 1)
                    _CRMenuVisibility = false;
                else
                    _CRMenuVisibility = true;
            }

            object menuCaption = key.GetValue(REG_MenuCaption);
            // A non-string caption value is ignored, so the caption keeps the value from the
            // previous source.
            if (menuCaption != null && menuCaption.GetType() == typeof(string))
                _MenuCaption = (string)menuCaption;
        }

        /// <summary>
        /// User storage is read last and wins. HideMenu is applied only when it exists, and the
        /// caption falls back to the current _MenuCaption when it has no stored value.
        /// </summary>
        private void ReadUserOverrides() {
            bool userSetting = false;
            using (DecoupledStorage storage = new DecoupledStorage("Core", "Menu")) {
                if (storage.ValueExists("Values", REG_HideMenuKey)) {
                    userSetting = storage.ReadBoolean("Values", REG_HideMenuKey, false);
                    _CRMenuVisibility = !userSetting;
                }
                _MenuCaption = storage.ReadString("Values", REG_MenuCaption, _MenuCaption);
            }
        }

        private bool WasInMenuBeforeZenmeRixLoading(IMenuControl control) {
            return control != null && _InitialDXMenuItems.ContainsKey(control);
        }

        /// <summary>
        /// Hides and disables every control except pre-existing items and a button whose caption
        /// exactly matches notHideCaption; nothing is removed from the popup.
        /// </summary>
        private void HideControls(string notHideCaption) {
            var enumerator = _ZenmeRixMenu.GetEnumerator();
            if (enumerator == null)
                return;
            IMenuControl control = null;
            while (enumerator.MoveNext()) {
                control = enumerator.Current as IMenuControl;
                if (control != null) {
                    if (control is IMenuButton && ((IMenuButton)control).Caption == notHideCaption)
                        continue;
                    if (WasInMenuBeforeZenmeRixLoading(control))
                        continue;
                    control.Visible = false;
                    control.Enabled = false;
                }
            }
        }

        /// <summary>
        /// The order of the MoveToEnd calls fixes the final layout: new plug-in, community
        /// plug-ins, then About last with a separator. Tool Windows then goes to the top with a
        /// separator after it, and the restored pre-existing items are each moved to position 0
        /// above it.
        /// </summary>
        private void SetPositionsOfMenus() {
            if (_NewPlugInButton != null) {
                _NewPlugInButton.Visible = true;
                _NewPlugInButton.Enabled = true;
                _NewPlugInButton.MoveToEnd();
                _NewPlugInButton.BeginGroup = true;
            }
            if (_CommunityPlugInsButton != null) {
                _CommunityPlugInsButton.Visible = true;
                _CommunityPlugInsButton.Enabled = true;
                _CommunityPlugInsButton.MoveToEnd();
            }
            IMenuButton about = _ZenmeRixMenu.FindByCaption(CAPTION_About) as IMenuButton;
            if (about != null) {
                about.Visible = true;
                about.Enabled = true;
                about.MoveToEnd();
                about.BeginGroup = true;
            }
            IMenuButton guide = _ZenmeRixMenu.FindByCaption(CAPTION_UserGuide) as IMenuButton;
            if (guide != null)
                guide.BeginGroup = true;
            if (_ToolWindowsSubMenu != null) {
                _ToolWindowsSubMenu.MoveTo(_ZenmeRixMenu.Bar, 0);
                // The control that follows Tool Windows gets the separator; when the submenu is
                // the last item there is no such control, and the null check skips this step.
                IMenuControl tControl = _ToolWindowsSubMenu.Parent[_ToolWindowsSubMenu.Index + 1];
                if (tControl != null)
                    tControl.BeginGroup = true;
                _ToolWindowsSubMenu.Visible = !_ToolWindowsSubMenu.IsEmpty;
                _ToolWindowsSubMenu.Enabled = _ToolWindowsSubMenu.Visible;
            }
            RestoreZenmeRixMenuInitialItems();
        }

        /// <summary>
        /// Records only visible, captioned items that are not Load or Unload and not yet recorded;
        /// hidden items are never recorded, so HideInActiveControls treats them as added by this
        /// service and removes them on unload.
        /// </summary>
        private void SaveDXMenuInitialItems(bool hideItems) {
            if (_InitialDXMenuItems != null)
                _InitialDXMenuItems.Clear();
            else
                _InitialDXMenuItems = new Dictionary<IMenuControl, MenuControlState>();
            if (_ZenmeRixMenu == null)
                return;
            for (int i = 0; i < _ZenmeRixMenu.Count; i++) {
                IMenuControl control = _ZenmeRixMenu[i];
                if (control != null && control.Caption != null && control.Visible && string.Compare(control.Caption, CAPTION_Load, true) != 0
                    && string.Compare(control.Caption, CAPTION_UnLoad, true) != 0 && !_InitialDXMenuItems.ContainsKey(control)) {
                    // The saved index and BeginGroup are recorded, but
                    // RestoreZenmeRixMenuInitialItems uses only the keys and always moves each item
                    // to position 0.
                    _InitialDXMenuItems.Add(control, new MenuControlState(i, control.BeginGroup));
                    if (hideItems) {
                        control.Visible = false;
                        control.Enabled = false;
                    }
                }
            }
        }

        private void RestoreZenmeRixMenuInitialItems() {
            if (_ZenmeRixMenu == null)
                return;
            // Each key in turn is placed at position 0, so the last one moved ends up first in the
            // popup; TryGetValue always succeeds here because it looks up keys from the same
            // dictionary.
            foreach (IMenuControl control in _InitialDXMenuItems.Keys) {
                if (control != null) {
                    MenuControlState state;
                    if (_InitialDXMenuItems.TryGetValue(control, out state)) {
                        control.Visible = true;
                        control.Enabled = true;
                        control.MoveTo(0);
                    }
                }
            }
        }

        /// <summary>
        /// The signature matches SendOrPostCallback so that UnLoadButton_Click can post it; the
        /// state argument is not used.
        /// </summary>
        private void UnloadCallback(object state) {
            if (global::DevExpress.SolriNex.Core.SolriNex.LoaderEngine != null)
                global::DevExpress.SolriNex.Core.SolriNex.LoaderEngine.UnloadCore(ext_DisconnectMode.ext_dm_UserClosed);
        }

        private void SetNewPlugInButtonEnabled(bool value) {
            if (_NewPlugInButton != null) {
                _NewPlugInButton.Enabled = value;
            }
        }

        /// <summary>
        /// Returns null when there is no parent bar. Each popup created here is tracked so
        /// FinalizeService can delete it.
        /// </summary>
        internal IMenuContainer CreateMenuContainer(MenuBar parentBar, string caption) {
            if (parentBar == null)
                return null;
            IMenuPopup result = parentBar.AddPopup();
            result.Caption = caption;
            if (_HandledControls == null) {
                _HandledControls = new List<IMenuControl>();
            }
            _HandledControls.Add(result);
            return result;
        }

        public MenuBar GetMenuBar(string name) {
            return Bars.GetMenuBar(name);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void InitializeToolBars() {
            // The toolbar's initial visible flag follows the product manager setting only, not the
            // registry or user overrides.
            _VisualizeToolBar = new VisualizeBar(!ProductManager.HidesMenu);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetPopupMember(LanguageElement PopupMember) {
            _PopupMember = PopupMember;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MenuItemCollection GetMemberPopupMenuItems(LanguageElement element) {
            MenuItemCollection result = new MenuItemCollection();
            PopupMemberMenuEventArgs e = new PopupMemberMenuEventArgs();
            e.SetValues(element);
            EventNexus.OnPopupMemberMenu(e);
            if (e.MemberItems.Count > 0)
                foreach (MenuItem popupItem in e.MemberItems)
                    result.Add(popupItem);
            e.ClearValues();
            return result;
        }

        protected internal override string Name {
            get { return "Menu"; }
        }

        public MenuBars Bars { get { return Manager.Menus.Bars; } }

        public IMenuPopup ZenmeRix {
            get {
                // Returns null after loading when the settings hide the menu and loading came
                // through Connection outside the auto-load context, the same condition used for
                // isAutoLoad. Otherwise it returns the static popup, which is null after
                // FinalizeService.
                if (!_CRMenuVisibility && global::DevExpress.SolriNex.Core.SolriNex.IsLoaded && _InitializeCause == InitializeCause.Connection && !global::DevExpress.SolriNex.Core.SolriNex.LoadedAsAutoLoadContext)
                    return null;
                return _ZenmeRixMenu;
            }
        }

        public MenuBar Main { get { return _Main; } }
        public LanguageElement PopupMember { get { return _PopupMember; } }
        public IMenuPopup ToolWindows { get { return _ToolWindowsSubMenu; } }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VisualizeBar VisualizeToolBar { get { return _VisualizeToolBar; } }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ZenmeRixMenuName { get { return _ZenmeRixMenuName; } }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ToolWindowsMenuName { get { return _ToolWindowsMenuName; } }
        [EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use SolriNex.Menus.ZenmeRix")]
        public IMenuPopup SolriNex { get { return ZenmeRix; } }
        [EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use SolriNex.Menus.ZenmeRix")]
        public OfficePopup SolriNexMenu { get { return MenuBar.Find(CAPTION_ZenmeRix, OfficeControlType.Popup) as OfficePopup; } }
        [EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use SolriNex.Menus.ZenmeRix")]
        public IMenuPopup DevExpress { get { return ZenmeRix; } }
        [EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use SolriNex.Menus.Main")]
        public OfficeBar MenuBar {
            get {
                // Throws when the bar named "MenuBar" is missing, and builds a new wrapper on
                // every call.
                MenuBar mnu = Bars["MenuBar"];
                if (mnu == null)
                    throw new SolriNexInternalException("Could not find VS .NET menu bar.");
                return new OfficeBar(mnu);
            }
        }
        [EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use SolriNex.Menus.ToolWindows")]
        public OfficePopup ToolWindowMenu { get { return SolriNexMenu.Find(CAPTION_ToolWindows, OfficeControlType.Popup) as OfficePopup; } }
        #region Event Handlers
        /// <summary>
        /// Detaches itself first, so the settings are applied only once for each InitializeService
        /// subscription; it returns early when the popup could not be created.
        /// </summary>
        private void ehZenmeRixLoaded(ZenmeRixLoadedEventArgs ea) {
            EventNexus.ZenmeRixLoaded -= new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
            if (_ZenmeRixMenu == null)
                return;
            ReadProductManagerValues();
            string registryRoot = ZenmeRixPaths.GetInstance().RegistryRoot;
            ReadLocalMachineValues(registryRoot);
            ReadCurrentUserValues(registryRoot);
            ReadUserOverrides();

            bool keepInitialMenuItems;
            SetZenmeRixMenuProperties(out keepInitialMenuItems);

            // There are three outcomes. When both flags are false, nothing more is done and the
            // popup stays hidden. When only keepInitialMenuItems is true, only the pre-existing
            // items and Unload are shown. When _CRMenuVisibility is true, the full layout is
            // applied.
            if (_CRMenuVisibility || keepInitialMenuItems) {
                if (_CRMenuVisibility == false && keepInitialMenuItems != false) {
                    HideControls(CAPTION_UnLoad);
                    RestoreZenmeRixMenuInitialItems();
                } else {
                    SetPositionsOfMenus();
                }
                // The Load button is hidden while the add-in is loaded; FinalizeService makes it
                // visible again.
                _LoadButton = _ZenmeRixMenu.FindByCaption(CAPTION_Load) as IMenuButton;
                if (_LoadButton != null) {
                    _LoadButton.Visible = false;
                    _LoadButton.BeginGroup = true;
                }
                _UnLoadButton = (_ZenmeRixMenu.FindByCaption(CAPTION_UnLoad) as IMenuButton);
                // An Unload button already in the popup is reused; otherwise a new one is added.
                if (_UnLoadButton == null) {
                    _UnLoadButton = _ZenmeRixMenu.AddButton();
                    _UnLoadButton.Caption = CAPTION_UnLoad;
                }
                // Any exception here is swallowed; because the Click subscription comes last, an
                // earlier failure leaves the button without a handler.
                try {
                    _UnLoadButton.MoveToEnd();
                    _UnLoadButton.BeginGroup = true;
                    _UnLoadButton.Visible = true;
                    _UnLoadButton.Enabled = true;
                    _UnLoadButton.Click += new MenuButtonClickEventHandler(UnLoadButton_Click);
                } catch {
                }
            }
        }
        #endregion
        #region New Plug-in Menu Item Event Handlers
        private void ehNewPlugInButton_Click(object sender, MenuButtonClickEventArgs e) {
            global::DevExpress.SolriNex.Core.SolriNex.Wizards.LaunchSolriNexPlugInWizard();
        }
        private void ehCommunityPlugInsButton_Click(object sender, MenuButtonClickEventArgs e) {
            global::DevExpress.SolriNex.Core.SolriNex.ShowURL(URL_CommunityPlugins);
        }
        #endregion
        #region Debugger mode change handlers

        private void ehDebuggerEnterRunMode(DebuggerEnterModeEventArgs ea) {
            // The new plug-in button is disabled in run and break modes and enabled again in
            // design mode.
            SetNewPlugInButtonEnabled(false);
        }

        private void ehDebuggerEnterDesignMode(DebuggerEnterModeEventArgs ea) {
            SetNewPlugInButtonEnabled(true);
        }

        private void ehDebuggerEnterBreakMode(DebuggerEnterBreakModeEventArgs ea) {
            SetNewPlugInButtonEnabled(false);
        }

        #endregion
        private void UnLoadButton_Click(object sender, MenuButtonClickEventArgs e) {
            // Posting to the current synchronization context runs the unload after this click
            // handler returns; when there is no context, the unload runs right away on this
            // thread.
            SynchronizationContext context = SynchronizationContext.Current;
            if (context != null)
                context.Post(UnloadCallback, null);
            else
                UnloadCallback(null);
        }

    }
}
