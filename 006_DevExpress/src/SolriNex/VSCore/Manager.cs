/*
 * Gives process-wide access to the Visual Studio automation object (EnvDTE.DTE) and to a set of
 * manager objects created on demand. Initialize stores the DTE and builds the solution manager
 * eagerly. After that, each cached manager property checks that the state is Initialized and
 * creates its manager on first use, mostly by loading a sibling assembly and type chosen by the
 * host version through reflection. ShutDown shuts down and clears the menu, project, solution and
 * VC project managers, then releases the DTE and returns the state to Uninitialized. A state lock
 * guards the transitions, and each cached manager has its own lock around its check-and-create
 * step.
 */
using System;
using System.Reflection;

using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;

using EnvDTE;

namespace DevExpress.SolriNex.VSCore
{
    public sealed class Manager
    {
        /// <summary>
        /// Initialize moves the state from Uninitialized to Initializing to Initialized, falling
        /// back to Uninitialized on failure. ShutDown moves any state to ShuttingDown and then
        /// Uninitialized, falling back to Initialized on failure. Initializing and ShuttingDown
        /// exist only while g_StateLocker is held, so other threads never observe them. Code
        /// running on the same thread inside Initialize does see Initializing, and the manager
        /// properties throw there.
        /// </summary>
        private enum ManagerState
        {
            Uninitialized,
            Initializing,
            Initialized,
            ShuttingDown
        }

        /// <summary>
        /// Set only by Initialize and cleared by DisposeApplicationObject. It is read through
        /// ApplicationObject, which throws ObjectDisposedException while the field is null. Version
        /// lookups, IsVs10 and the warning dialogs in LoadAndCreateObject therefore all need a
        /// stored DTE.
        /// </summary>
        private static DTE g_ApplicationObject;
        /// <summary>
        /// Manager caches, each guarded by its own locker below. A null field means the next
        /// property access creates the manager. When creation yields null, the field stays null and
        /// the following access tries again.
        /// </summary>
        private static volatile Menus.MenuManager g_MenuManager;
        private static volatile ZenmeRix.Projects.ProjectManager g_ProjectManager;
        private static volatile ZenmeRix.Solution.SolutionManager g_SolutionManager;
        private static volatile ZenmeRix.VCProjectInfo.VCProjectManager g_VCProjectManager;
        private static volatile ZenmeRix.WebProjectInfo.WebProjectManager g_WebProjectManager;
        private static volatile ZenmeRix.TextViews.TextViewManager g_TextViewManager;
        private static VSExtensionsManager g_VSExtensionsManager;

        /// <summary>
        /// Read and written only while g_StateLocker is held.
        /// </summary>
        private static ManagerState g_State = ManagerState.Uninitialized;
        private static object g_StateLocker = new object();
        private static object g_ApplicationObjectLocker = new object();
        private static object g_MenuManagerLocker = new object();
        private static object g_ProjectManagerLocker = new object();
        private static object g_SolutionManagerLocker = new object();
        private static object g_VCProjectManagerLocker = new object();
        private static object g_WebProjectManagerLocker = new object();
        private static object g_TextViewManagerLocker = new object();
        private static object g_VSExtensionsManagerLocker = new object();
        /// <summary>
        /// Set by BeginShutDown and read by IsVSShutingDown. Nothing here sets it back to false,
        /// and it is independent of g_State.
        /// </summary>
        private static bool _HostShutingDown = false;

        /// <summary>
        /// All members are static; the private constructor keeps instances from being made.
        /// </summary>
        private Manager()
        {
        }

        /// <summary>
        /// Throws InvalidOperationException naming the expected and actual states. The lock is
        /// released on return, so property getters check the state first and take their own manager
        /// lock afterwards.
        /// </summary>
        private static void VerifyState(ManagerState state)
        {
            lock (g_StateLocker)
            {
                if (g_State != state)
                    throw new System.InvalidOperationException(
                        string.Format("The VSCore manager is in an invalid state. Expected '{0}' but it was '{1}'.",
                        state, g_State));
            }
        }

        /// <summary>
        /// Builds the name of the assembly and type that match the running host version, keeping
        /// the version, culture and public key of this assembly so a strong-named load finds the
        /// sibling. For example, "DevExpress.ZenmeRix.Solution.SolutionManager" on host version "9.0"
        /// gives type "DevExpress.ZenmeRix.Solution.SolutionManager90" in an assembly whose name ends
        /// in "90".
        /// </summary>
        private static void GetVersionedAssemblyAndTypeNames(string typeBaseName, out System.Reflection.AssemblyName assemblyName, out string typeName)
        {
            System.Reflection.AssemblyName executingAssemblyName = System.Reflection.Assembly.GetExecutingAssembly().GetName();
            assemblyName = new System.Reflection.AssemblyName();
            assemblyName.Name = executingAssemblyName.Name;
            assemblyName.Version = executingAssemblyName.Version;
            assemblyName.CultureInfo = executingAssemblyName.CultureInfo;
            assemblyName.SetPublicKey(executingAssemblyName.GetPublicKey());
            // Matches the host version string exactly. "10.0" gives suffix "10", while any
            // unlisted string, including "7.0" or "8.0", takes the default suffix "80".
            switch (ApplicationObject.Version)
            {
                case "7.00":
                    assemblyName.Name += "70";
                    typeName = typeBaseName + "70";
                    break;
                case "7.10":
                    assemblyName.Name += "71";
                    typeName = typeBaseName + "71";
                    break;
                case "9.0":
                    assemblyName.Name += "90";
                    typeName = typeBaseName + "90";
                    break;
                case "10.0":
                    assemblyName.Name += "10";
                    typeName = typeBaseName + "10";
                    break;
                default:
                    assemblyName.Name += "80";
                    typeName = typeBaseName + "80";
                    break;
            }
        }

        /// <summary>
        /// Loads an assembly, finds a type in it and creates an instance, returning null instead of
        /// throwing when any stage fails. Null arguments are only logged with a stack trace. Load,
        /// lookup and creation failures are logged and also reported in a warning dialog owned by
        /// the host main window. That dialog reads ApplicationObject, so it needs the DTE to be
        /// set.
        /// </summary>
        private static object LoadAndCreateObject(AssemblyName assemblyName, string typeName)
        {
            if (assemblyName == null)
            {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("LoadAndCreateObject() called with null \"assemblyName\"");
                return null;
            }

            if (typeName == null)
            {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("LoadAndCreateObject() called with null \"typeName\"");
                return null;
            }

            Assembly assembly;
            Type type;
            object result = null;

            // Attempt to load the assembly.

            try
            {
                assembly = Assembly.Load(assemblyName);
                Log.SendMsg(ImageType.Ok, "Loaded '{0}'", assemblyName);
            }
            catch (Exception e)
            {
                Log.SendMsg(ImageType.Error, "Failed to load '{0}", assemblyName);
                WarningDialog.ShowDialog(new DevExpress.SolriNex.Win32.HWND(ApplicationObject.MainWindow.HWnd),
                    "Could Not Load Assembly", string.Format("Could not load {0}. Please ensure that the ZenmeRix is " +
                    "installed correctly for this version of Visual Studio.\r\n\r\n{1}: {2}", assemblyName, e.GetType().Name, e.Message));
                return result;
            }

            // Attempt to find the requested type in the assembly.

            try
            {
                // Assembly.GetType returns null for an unknown name rather than throwing. The
                // explicit throw routes that case into the catch below, so it gets the same log
                // entry and dialog.
                type = assembly.GetType(typeName);
                if (type == null)
                    throw new System.InvalidOperationException(string.Format("Could not find the necessary type, \"{0}\".", typeName));
                Log.SendMsg(ImageType.Ok, "Found '{0}'", typeName);
            }
            catch (Exception e)
            {
                Log.SendMsg(ImageType.Error, "Could not locate '{0}'", typeName);
                WarningDialog.ShowDialog(new DevExpress.SolriNex.Win32.HWND(ApplicationObject.MainWindow.HWnd),
                    "Could Not Find Type", string.Format("Could not find {0}. Please ensure that the ZenmeRix is installed " +
                    "correctly for this version of Visual Studio.\r\n\r\n{1}: {2}", typeName, e.GetType().Name, e.Message));
                return result;
            }
            // Attempt to create the type.

            try
            {
                // Activator.CreateInstance(Type) needs a public parameterless constructor. A
                // missing one, or a constructor that throws, ends in the catch below with a null
                // result.
                result = Activator.CreateInstance(type);
                if (result != null)
                    Log.SendMsg(ImageType.Ok, "Created '{0}'", typeName);
                else
                    Log.SendMsg(ImageType.Error, "Could not create '{0}'", typeName);
            }
            catch (Exception e)
            {
                Log.SendMsg(ImageType.Error, "Could not create '{0}'", typeName);
                WarningDialog.ShowDialog(new DevExpress.SolriNex.Win32.HWND(ApplicationObject.MainWindow.HWnd),
                    "Could Not Create Type", string.Format("Could not create {0}. Please ensure that the ZenmeRix is " +
                    "installed correctly for this version of Visual Studio.\r\n\r\n{1}: {2}", typeName, e.GetType().Name, e.Message));
                return result;
            }

            return result;
        }

        /// <summary>
        /// Built directly with its constructor; unlike the other managers, it does not depend on
        /// the host version or on reflection.
        /// </summary>
        private static VSExtensionsManager CreateVSExtensionsManager()
        {
            return new VSExtensionsManager();
        }

        /// <summary>
        /// Falls back to DefaultMenuManager when the versioned type cannot be loaded, so the Menus
        /// property never hands out null. Only a loaded instance receives Initialize with the DTE.
        /// The cast throws InvalidCastException if the loaded type is not a MenuManager.
        /// </summary>
        private static Menus.MenuManager CreateMenuManager()
        {
            AssemblyName assemblyName;
            string typeName;
            GetVersionedAssemblyAndTypeNames("DevExpress.SolriNex.Menus.MenuManager", out assemblyName, out typeName);
            Menus.MenuManager menuManager = (Menus.MenuManager)LoadAndCreateObject(assemblyName, typeName);
            if (menuManager == null)
            {
                return new Menus.DefaultMenuManager();
            }
            menuManager.Initialize(ApplicationObject);
            return menuManager;
        }

        /// <summary>
        /// Uses an as-cast, so an instance of the wrong type yields null just like a failed load.
        /// The result is returned without an Initialize call.
        /// </summary>
        private static ZenmeRix.TextViews.TextViewManager CreateTextViewManager()
        {
            AssemblyName assemblyName;
            string typeName;
            GetVersionedAssemblyAndTypeNames("DevExpress.ZenmeRix.TextViews.TextViewManager", out assemblyName, out typeName);
            return LoadAndCreateObject(assemblyName, typeName) as ZenmeRix.TextViews.TextViewManager;
        }

        /// <summary>
        /// Loads the versioned project manager and initializes it with the stored DTE before the
        /// Projects property caches it.
        /// </summary>
        private static ZenmeRix.Projects.ProjectManager CreateProjectManager()
        {
            AssemblyName assemblyName;
            string typeName;
            GetVersionedAssemblyAndTypeNames("DevExpress.ZenmeRix.Projects.ProjectManager", out assemblyName, out typeName);
            ZenmeRix.Projects.ProjectManager projectManager = (ZenmeRix.Projects.ProjectManager)LoadAndCreateObject(assemblyName, typeName);
            projectManager.Initialize(g_ApplicationObject);
            return projectManager;
        }

        /// <summary>
        /// Called from Initialize, while g_StateLocker and g_SolutionManagerLocker are held, and
        /// from the Solution property. Any exception it raises during Initialize is logged there,
        /// and the state returns to Uninitialized.
        /// </summary>
        private static ZenmeRix.Solution.SolutionManager CreateSolutionManager()
        {
            AssemblyName assemblyName;
            string typeName;
            GetVersionedAssemblyAndTypeNames("DevExpress.ZenmeRix.Solution.SolutionManager", out assemblyName, out typeName);
            ZenmeRix.Solution.SolutionManager solutionManager = (ZenmeRix.Solution.SolutionManager)LoadAndCreateObject(assemblyName, typeName);
            solutionManager.Initialize(g_ApplicationObject);
            return solutionManager;
        }

        /// <summary>
        /// Initializes only a non-null result. A null result is returned uncached, so every
        /// VCProject access after a failed load repeats the load and its warning dialog.
        /// </summary>
        private static ZenmeRix.VCProjectInfo.VCProjectManager CreateVCProjectManager()
        {
            AssemblyName assemblyName;
            string typeName;
            GetVersionedAssemblyAndTypeNames("DevExpress.ZenmeRix.VCProjectInfo.VCProjectManager", out assemblyName, out typeName);
            ZenmeRix.VCProjectInfo.VCProjectManager vcProjectManager = (ZenmeRix.VCProjectInfo.VCProjectManager)LoadAndCreateObject(assemblyName, typeName);
            if (vcProjectManager != null)
                vcProjectManager.Initialize(g_ApplicationObject);
            return vcProjectManager;
        }

        /// <summary>
        /// Returns the loaded instance as it is, with no Initialize call.
        /// </summary>
        private static ZenmeRix.WebProjectInfo.WebProjectManager CreateWebProjectManager()
        {
            AssemblyName assemblyName;
            string typeName;
            GetVersionedAssemblyAndTypeNames("DevExpress.ZenmeRix.WebProjectInfo.WebProjectManager", out assemblyName, out typeName);
            ZenmeRix.WebProjectInfo.WebProjectManager webProjectManager = (ZenmeRix.WebProjectInfo.WebProjectManager)LoadAndCreateObject(assemblyName, typeName);
            return webProjectManager;
        }

        /// <summary>
        /// Each Dispose helper below calls ShutDown on its manager and clears the field under that
        /// manager's lock. It does nothing when the manager was never created, and a later property
        /// access would build a fresh one.
        /// </summary>
        private static void DiposeMenuManager()
        {
            lock (g_MenuManagerLocker)
            {
                if (g_MenuManager != null)
                {
                    g_MenuManager.ShutDown();
                    g_MenuManager = null;
                }
            }
        }

        private static void DisposeProjectManager()
        {
            lock (g_ProjectManagerLocker)
            {
                if (g_ProjectManager != null)
                {
                    g_ProjectManager.ShutDown();
                    g_ProjectManager = null;
                }
            }
        }

        private static void DisposeSolutionManager()
        {
            lock (g_SolutionManagerLocker)
            {
                if (g_SolutionManager != null)
                {
                    g_SolutionManager.ShutDown();
                    g_SolutionManager = null;
                }
            }
        }

        private static void DisposeVCProjectManager()
        {
            lock (g_VCProjectManagerLocker)
            {
                if (g_VCProjectManager != null)
                {
                    g_VCProjectManager.ShutDown();
                    g_VCProjectManager = null;
                }
            }
        }

        /// <summary>
        /// After this, ApplicationObject throws ObjectDisposedException until Initialize runs
        /// again.
        /// </summary>
        private static void DisposeApplicationObject()
        {
            lock (g_ApplicationObjectLocker)
            {
                g_ApplicationObject = null;
            }
        }

        private static DTE ApplicationObject
        {
            get
            {
                lock (g_ApplicationObjectLocker)
                {
                    if (g_ApplicationObject == null)
                        throw new System.ObjectDisposedException("ApplicationObject");
                    return g_ApplicationObject;
                }
            }
        }

        /// <summary>
        /// True only in the Initialized state. MenuObject.Dispose checks it, so unregistering is
        /// skipped before Initialize and after ShutDown, when Menus would throw.
        /// </summary>
        internal static bool Initialized
        {
            get
            {
                lock (g_StateLocker)
                {
                    return g_State == ManagerState.Initialized;
                }
            }
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static bool IsVs10()
        {
            if (ApplicationObject.Version == "10.0")
                return true;
            return false;
        }
            
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static void Initialize(object applicationObject)
        {
            lock (g_StateLocker)
            {
                // A call in any state other than Uninitialized returns without effect, so repeated
                // Initialize calls keep the first DTE.
                if (g_State != ManagerState.Uninitialized)
                    return;

                // The argument checks run before the state changes and outside the try. These
                // exceptions therefore reach the caller and leave the state Uninitialized.
                if (applicationObject == null)
                    throw new ArgumentNullException("applicationObject");
                if (!(applicationObject is DTE))
                    throw new ArgumentException("applicationObject must implement the EnvDTE.DTE interface.", "applicationObject");

                g_State = ManagerState.Initializing;
                try
                {
                    lock (g_ApplicationObjectLocker)
                    {
                        g_ApplicationObject = (DTE)applicationObject;
                    }
                    // The solution manager is built eagerly through CreateSolutionManager rather
                    // than the Solution property, because that property's state check would throw
                    // while the state is Initializing.
                    lock (g_SolutionManagerLocker)
                    {
                        g_SolutionManager = CreateSolutionManager();
                    }
                }
                catch (System.Exception e)
                {
                    // Failures are logged, not rethrown, so the caller sees no error. The state
                    // returns to Uninitialized, and a later Initialize call can try again.
                    DevExpress.SolriNex.Diagnostics.Core.Log.SendException(
                        "Exception raised while initializing the VSCore manager.", e);
                    g_State = ManagerState.Uninitialized;
                    return;
                }
                g_State = ManagerState.Initialized;
            }
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static void BeginShutDown()
        {
            // Only records that the host is shutting down; the state and the managers stay as they
            // are until ShutDown.
            _HostShutingDown = true;
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static void ShutDown()
        {
            // Runs from any state. Managers are shut down in the order menu, project, solution, VC
            // project, and the DTE is released last.
            lock (g_StateLocker)
            {
                g_State = ManagerState.ShuttingDown;

                try
                {
                    DiposeMenuManager();
                    DisposeProjectManager();
                    DisposeSolutionManager();
                    DisposeVCProjectManager();
                    DisposeApplicationObject();
                }
                catch (System.Exception e)
                {
                    DevExpress.SolriNex.Diagnostics.Core.Log.SendException(
                        "Exception raised while shutting down the VSCore manager.", e);
                    // If any step throws, the remaining steps are skipped and the state goes back
                    // to Initialized. The DTE and any managers not yet cleared then stay in place
                    // and usable.
                    g_State = ManagerState.Initialized;
                    return;
                }

                g_State = ManagerState.Uninitialized;
            }
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static void InvalidateMenuManager()
        {
            lock (g_MenuManagerLocker)
            {
                // Drops the cached menu manager without calling its ShutDown; the next Menus
                // access creates a new one.
                g_MenuManager = null;
            }
        }

        /// <summary>
        /// Chooses the provider for ZenmeRixPaths. On a "10.0" host, it loads DXInfoProvider10 from
        /// a fixed assembly name that shares this assembly's version, culture and public key. It
        /// keeps that provider only if it is non-null and reports Valid. Otherwise, and on any
        /// other host, a plain DXInfoProvider is used. No state check is made, but IsVs10 needs the
        /// DTE.
        /// </summary>
        public static void InitializeZenmeRixPaths()
        {
            if (IsVs10())
            {
                AssemblyName assemblyName;
                string typeName = "DevExpress.SolriNex.Common.DXInfoProvider10";

                // try VS2010-specific provider
                AssemblyName executingAssemblyName = Assembly.GetExecutingAssembly().GetName();
                assemblyName = new AssemblyName();
                assemblyName.Name = "DevExpress.SolriNex.VSCore10";
                assemblyName.Version = executingAssemblyName.Version;
                assemblyName.CultureInfo = executingAssemblyName.CultureInfo;
                assemblyName.SetPublicKey(executingAssemblyName.GetPublicKey());
                
                IDXInfoProvider provider = (IDXInfoProvider)LoadAndCreateObject(assemblyName, typeName);
                if (provider != null && provider.Valid)
                {
                    ZenmeRixPaths.SetDXInfoProvider(provider);
                    return;
                }
            }

            // default case
            IDXInfoProvider defaultProvider = new DXInfoProvider();
            ZenmeRixPaths.SetDXInfoProvider(defaultProvider);
        }

        /// <summary>
        /// Checks for the Initialized state, then creates the menu manager on first use under its
        /// lock. Because of the fallback in CreateMenuManager, the result is never null.
        /// </summary>
        public static Menus.MenuManager Menus
        {
            get
            {
                VerifyState(ManagerState.Initialized);
                lock (g_MenuManagerLocker)
                {
                    if (g_MenuManager == null)
                        g_MenuManager = CreateMenuManager();
                    return g_MenuManager;
                }
            }
        }

        /// <summary>
        /// Follows the same check-then-create pattern as Menus, with its own lock, so concurrent
        /// first accesses create the manager once.
        /// </summary>
        public static ZenmeRix.Projects.ProjectManager Projects
        {
            get
            {
                VerifyState(ManagerState.Initialized);
                lock (g_ProjectManagerLocker)
                {
                    if (g_ProjectManager == null)
                        g_ProjectManager = CreateProjectManager();
                    return g_ProjectManager;
                }
            }
        }

        public static ZenmeRix.Solution.SolutionManager Solution
        {
            get
            {
                VerifyState(ManagerState.Initialized);
                lock (g_SolutionManagerLocker)
                {
                    if (g_SolutionManager == null)
                        g_SolutionManager = CreateSolutionManager();
                    return g_SolutionManager;
                }
            }
        }

        public static ZenmeRix.VCProjectInfo.VCProjectManager VCProject
        {
            get
            {
                VerifyState(ManagerState.Initialized);
                lock (g_VCProjectManagerLocker)
                {
                    if (g_VCProjectManager == null)
                        g_VCProjectManager = CreateVCProjectManager();
                    return g_VCProjectManager;
                }
            }
        }

        public static ZenmeRix.WebProjectInfo.WebProjectManager WebProject
        {
            get
            {
                VerifyState(ManagerState.Initialized);
                lock (g_WebProjectManagerLocker)
                {
                    if (g_WebProjectManager == null)
                        g_WebProjectManager = CreateWebProjectManager();
                    return g_WebProjectManager;
                }
            }
        }

        public static ZenmeRix.TextViews.TextViewManager TextViewManager
        {
            get
            {
                VerifyState(ManagerState.Initialized);
                lock (g_TextViewManagerLocker)
                {
                    if (g_TextViewManager == null)
                        g_TextViewManager = CreateTextViewManager();
                    return g_TextViewManager;
                }
            }
        }

        public static VSExtensionsManager VSExtensionsManager
        {
            get
            {
                VerifyState(ManagerState.Initialized);
                lock (g_VSExtensionsManagerLocker)
                {
                    if (g_VSExtensionsManager == null)
                        g_VSExtensionsManager = CreateVSExtensionsManager();
                    return g_VSExtensionsManager;
                }
            }
        }

        /// <summary>
        /// Unlike the cached properties, this makes no state check and keeps nothing. Every access
        /// on a "10.0" host loads and creates a new instance, while any other host gets null, as
        /// does a failed load.
        /// </summary>
        public static IExtensionManager ExtensionManager
        {
            get
            {
                if (IsVs10() == false)
                    return null;

                string typeName = "DevExpress.SolriNex.Common.ExtensionManager10";

                AssemblyName executingAssemblyName = Assembly.GetExecutingAssembly().GetName();
                AssemblyName assemblyName = new AssemblyName();
                assemblyName.Name = "DevExpress.SolriNex.VSCore10";
                assemblyName.Version = executingAssemblyName.Version;
                assemblyName.CultureInfo = executingAssemblyName.CultureInfo;
                assemblyName.SetPublicKey(executingAssemblyName.GetPublicKey());
                IExtensionManager default_provider = (IExtensionManager)LoadAndCreateObject(assemblyName, typeName);
                return default_provider;
            }
        }

        /// <summary>
        /// Reports the flag set by BeginShutDown, not the Manager's own state.
        /// </summary>
        public static bool IsVSShutingDown { get { return _HostShutingDown; } }
    }
}
