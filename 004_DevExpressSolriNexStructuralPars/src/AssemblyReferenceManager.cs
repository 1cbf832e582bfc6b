/*
 * Keeps one process-wide registry of assembly references, each mapped to the set of projects that
 * use it, together with the metadata models built for them and per-framework paths to core
 * libraries. Projects register through AddAssemblyReference, which reuses an equal entry or
 * records a new one and hands it to the parse worker. RemoveAssemblyReference drops the project
 * and, when clearing is allowed, also drops the assembly once no project uses it.
 * CreateAssemblyModel records each model in a list and in a cookie-keyed lookup read by
 * GetAssemblyModel. Clear, Rebuild and RemoveUnusedData tear down or trim this state, and
 * SaveAssembly writes a model to a hashed cache file.
 */
namespace DevExpress.SolriNex.StructuralParser {
    using System;
    using System.Collections.Generic;
    using System.Collections;
    using System.IO;
    using VSLangProj;
    using DevExpress.ZenmeRix.IO;
    using DevExpress.ZenmeRix.MetaData;
    using DevExpress.SolriNex.Common;
    using DevExpress.SolriNex.Diagnostics.Parser;
    using System.ComponentModel;
    using DevExpress.SolriNex.StructuralParser.Metadata;
    using DevExpress.SolriNex.StructuralParser.Metadata.FrameworkItems;


    public class AssemblyReferenceManager : IRemovableDataHolder {
        const string STR_AssemblyCache = "AssemblyCache";
        const string STR_Cache = "cache";
        /// <summary>
        /// Private so instances come only from Instance. It also registers the lite metadata
        /// element types when the singleton is first created.
        /// </summary>
        private AssemblyReferenceManager() {
            _AssemblyReferences = new Hashtable();
            _AssemblyModels = new List<MetaDataAssemblyModel>();
            _AssemblyModelsCache = new Dictionary<int, MetaDataAssemblyModel>();
            _Strings = new GlobalStringStorage();
            _CoreAssemblyPaths = new Dictionary<FrameworkVersion, string>();
            _VBRuntimeAssemblyPaths = new Dictionary<FrameworkVersion, string>();
            LiteMetaDataElementRegistry.RegisterLiteMetaDataElements();
        }
        /// <summary>
        /// Each value in _AssemblyReferences is a Hashtable used as a set, with every project
        /// stored as both key and value; a repeated project is ignored.
        /// </summary>
        void AddProject(Hashtable projects, ProjectElement project) {
            if(projects == null || project == null)
                return;
            if(projects.ContainsKey(project))
                return;
            projects.Add(project, project);
        }
        void AddProject(AssemblyReference assembly, ProjectElement project) {
            if(assembly == null || project == null)
                return;
            // Only registered assemblies have a project set; for an unregistered key the lookup
            // yields null and the helper returns without adding.
            Hashtable projects = _AssemblyReferences[assembly] as Hashtable;
            AddProject(projects, project);
        }
        void RemoveProject(AssemblyReference assembly, ProjectElement project) {
            if(assembly == null || project == null)
                return;
            Hashtable projects = _AssemblyReferences[assembly] as Hashtable;
            projects.Remove(project);
            // With _CanClear false the assembly stays registered even when no projects are left;
            // Clear obeys the same switch.
            if(projects.Count == 0 && _CanClear)
                _AssemblyReferences.Remove(assembly);
        }
        /// <summary>
        /// Builds a fresh collection from the registry keys on each call, so callers can iterate it
        /// after the lock is released.
        /// </summary>
        AssemblyReferenceCollection GetAssemblies() {
            AssemblyReferenceCollection assemblies = new AssemblyReferenceCollection();
            IDictionaryEnumerator enumerator = _AssemblyReferences.GetEnumerator();
            while(enumerator.MoveNext()) {
                AssemblyReference assembly = enumerator.Key as AssemblyReference;
                if(assembly != null)
                    assemblies.Add(assembly);
            }
            return assemblies;
        }
        /// <summary>
        /// Keeps every registration and project set; only the loaded data of each assembly is
        /// invalidated.
        /// </summary>
        void InvalidateAssemblies() {
            IDictionaryEnumerator enumerator = _AssemblyReferences.GetEnumerator();
            while(enumerator.MoveNext()) {
                AssemblyReference assembly = enumerator.Key as AssemblyReference;
                if(assembly != null)
                    assembly.InvalidateAssembly();
            }
        }
        /// <summary>
        /// Prefers the configured cache storage root and falls back to the user path when that root
        /// is null or empty.
        /// </summary>
        string GetSystemCacheFolder() {
            string storageRoot = ZenmeRixPaths.GetInstance().CacheStorageRoot;
            if(!string.IsNullOrEmpty(storageRoot))
                return storageRoot;

            return ZenmeRixPaths.GetInstance().UserPath;
        }
        /// <summary>
        /// Returns an empty string when there is no solution or it has no storage path, which
        /// DeleteFolder treats as nothing to delete.
        /// </summary>
        string GetSolutionCacheFolder(SolutionElement solution) {
            if(solution == null)
                return string.Empty;
            string solutionStorageFolder = solution.GetStorageBasePath();
            if(string.IsNullOrEmpty(solutionStorageFolder))
                return string.Empty;
            return Path.Combine(solutionStorageFolder, STR_AssemblyCache);
        }
        void ClearSystemCache() {
            string folder = GetSystemCacheFolder();
            DeleteFolder(folder);
        }
        void ClearSolutionCache(SolutionElement solution) {
            string folder = GetSolutionCacheFolder(solution);
            DeleteFolder(folder);
        }
        void DeleteFolder(string folder) {
            if(string.IsNullOrEmpty(folder))
                return;
            if(!Directory.Exists(folder))
                return;
            // Directory.Delete without the recursive flag throws for a non-empty folder. That
            // failure and any other is swallowed, so clearing a cache never stops the caller.
            try {
                Directory.Delete(folder);
            } catch {
            }
        }
        /// <summary>
        /// Hashes the wanted name with CacheUtils and compares it case-insensitively against names
        /// already stored in hashed form. Returns the stored spelling of the first match, or an
        /// empty string.
        /// </summary>
        string GetFileNameByHash(string[] hashedFileNames, string fileNameToSearch) {
            if(hashedFileNames == null || hashedFileNames.Length == 0 || string.IsNullOrEmpty(fileNameToSearch))
                return string.Empty;
            string hashedSearched = CacheUtils.GetHashedFileName(fileNameToSearch);
            for(int i = 0; i < hashedFileNames.Length; i++) {
                if(string.Compare(hashedFileNames[i], hashedSearched, true) == 0)
                    return hashedFileNames[i];
            }
            return string.Empty;
        }
        /// <summary>
        /// Returns bare names without folder or extension, so they line up with the hashed names
        /// produced by CacheUtils.
        /// </summary>
        string[] EnumerateFileNames(string folderName) {
            if(string.IsNullOrEmpty(folderName))
                return null;
            string[] filesFullNames = Directory.GetFiles(folderName);
            string[] result = new string[filesFullNames.Length];
            for(int i = 0; i < filesFullNames.Length; i++)
                result[i] = Path.GetFileNameWithoutExtension(filesFullNames[i]);
            return result;
        }
        string FindFileInFolder(string folderName, string fileName) {
            string[] files = EnumerateFileNames(folderName);
            if(files == null)
                return string.Empty;
            string hashedFileName = GetFileNameByHash(files, fileName);
            string storageFileName = hashedFileName + "." + STR_Cache;
            return Path.Combine(folderName, storageFileName);
        }
        /// <summary>
        /// System assemblies share one cache folder whatever the solution, while others go under
        /// the solution's storage path. The result is the base folder, then AssemblyCache, then the
        /// hashed assembly path; it is null when no base folder is known.
        /// </summary>
        internal string GetAssemblyCachePath(SolutionElement solution, string assemblyPath) {
            string baseFolder = null;
            if(AssemblyReferenceInfo.IsSystemAssembly(assemblyPath))
                baseFolder = GetSystemCacheFolder();
            else if(solution != null)
                baseFolder = solution.GetStorageBasePath();

            if(string.IsNullOrEmpty(baseFolder))
                return null;
            string cacheFolder = Path.Combine(baseFolder, STR_AssemblyCache);
            string hashedAssemblyName = CacheUtils.GetHashedFileName(assemblyPath);
            string cachedAssemblyPath = Path.Combine(cacheFolder, hashedAssemblyName);
            return cachedAssemblyPath;
        }
        /// <summary>
        /// The cookie depends only on the referenced assembly's name, so models for two references
        /// with the same name share a cookie. -1 marks a missing model, reference or name.
        /// </summary>
        internal int GetAssemblyModelCookie(AssemblyModelBase model) {
            if(model == null)
                return -1;
            AssemblyReference reference = model.Assembly;
            if(reference == null)
                return -1;
            return GetAssemblyModelCookie(reference.Name);
        }
        /// <summary>
        /// Uses the invariant-culture hash of the name. The hash can itself be negative, which
        /// CreateAssemblyModel treats like -1 and does not cache.
        /// </summary>
        internal int GetAssemblyModelCookie(string name) {
            if(name == null)
                return -1;
            return StringComparer.InvariantCulture.GetHashCode(name);
        }
        internal AssemblyModelBase GetAssemblyModel(int code) {
            if(_AssemblyModelsCache == null)
                return null;
            MetaDataAssemblyModel result;
            if(_AssemblyModelsCache.TryGetValue(code, out result))
                return result;
            else
                return null;
        }
        /// <summary>
        /// Every model is appended to _AssemblyModels, which CloseFileSystem and RemoveUnusedData
        /// walk. Only a non-negative cookie not yet taken enters the lookup, so the first model
        /// created for a name is the one GetAssemblyModel returns.
        /// </summary>
        public AssemblyModelBase CreateAssemblyModel(AssemblyReference reference) {
            if(reference == null)
                return null;
            MetaDataAssemblyModel model = new MetaDataAssemblyModel(reference);
            _AssemblyModels.Add(model);
            int code = GetAssemblyModelCookie(model);
            if(code < 0)
                return model;
            if(!_AssemblyModelsCache.ContainsKey(code))
                _AssemblyModelsCache.Add(code, model);
            return model;
        }
        public string GetCoreAssemblyPath() {
            return GetCoreAssemblyPath(FrameworkVersion.Unspecified);
        }
        /// <summary>
        /// Memoizes per framework version under the instance lock. If no library is found for the
        /// version, the active mscorlib path is used and cached for that version, even when it is
        /// empty too.
        /// </summary>
        public string GetCoreAssemblyPath(FrameworkVersion frameworkVersion) {
            lock(this) {
                if(_CoreAssemblyPaths.ContainsKey(frameworkVersion))
                    return _CoreAssemblyPaths[frameworkVersion];
                string path = FrameworkHelper.GetMSCorLibPath(frameworkVersion);
                if(String.IsNullOrEmpty(path))
                    path = FrameworkHelper.GetActiveMSCorLibPath();
                _CoreAssemblyPaths.Add(frameworkVersion, path);
                return path;
            }
        }
        public string GetVBRuntimeAssemblyPath() {
            return GetVBRuntimeAssemblyPath(FrameworkVersion.Unspecified);
        }
        /// <summary>
        /// Same memoization as GetCoreAssemblyPath, falling back to the parameterless
        /// FrameworkHelper lookup.
        /// </summary>
        public string GetVBRuntimeAssemblyPath(FrameworkVersion frameworkVersion) {
            lock(this) {
                if(_VBRuntimeAssemblyPaths.ContainsKey(frameworkVersion))
                    return _VBRuntimeAssemblyPaths[frameworkVersion];
                string path = FrameworkHelper.GetVBRuntimeLibPath(frameworkVersion);
                if(String.IsNullOrEmpty(path))
                    path = FrameworkHelper.GetVBRuntimeLibPath();
                _VBRuntimeAssemblyPaths.Add(frameworkVersion, path);
                return path;
            }
        }
        public string GetAssemblyPath(string assemblyName) {
            if(assemblyName == null || assemblyName.Length == 0)
                return null;
            return FrameworkHelper.GetAssemblyPath(assemblyName);
        }
        /// <summary>
        /// Matches the same object or one that IsEqual, skipping null keys. This is how
        /// AddAssemblyReference collapses duplicate references from different projects.
        /// </summary>
        public AssemblyReference FindAssemblyReference(AssemblyReference assembly) {
            lock(this) {
                foreach(AssemblyReference reference in _AssemblyReferences.Keys)
                    if(reference != null && (reference == assembly || reference.IsEqual(assembly)))
                        return reference;
                return null;
            }
        }
        /// <summary>
        /// Compares each key's LocaPath with the path case-insensitively. A key whose LocaPath
        /// throws is logged and skipped instead of ending the search.
        /// </summary>
        public AssemblyReference FindAssemblyReference(string path) {
            lock(this) {
                foreach(AssemblyReference reference in _AssemblyReferences.Keys) {
                    try {
                        string locaPath = reference.LocaPath;
                        if(string.Compare(locaPath, path, true) == 0)
                            return reference;
                    } catch(Exception e) {
                        Log.SendException(e);
                    }
                }
                return null;
            }
        }
        public AssemblyReference AddAssemblyReference(ProjectElement project, AssemblyReference assembly) {
            return AddAssemblyReference(project, assembly, ScopeOptions.Default);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AssemblyReference AddAssemblyReference(ProjectElement project, AssemblyReference assembly, ScopeOptions options) {
            lock(this) {
                if(assembly == null)
                    return null;
                AssemblyReference reference = FindAssemblyReference(assembly);
                // A new entry gets an empty project set, is parented to the solution from
                // SetParentSolution, and is queued on the parse worker with the given options.
                // When an equal entry already exists it is reused, and the passed object is not
                // stored.
                if(reference == null) {
                    reference = assembly;
                    _AssemblyReferences.Add(reference, new Hashtable());
                    reference.SetParent(_Solution);
                    ParseWorkerThread.Instance.AddReference(reference, options);
                }

                // Runs for new and existing entries alike, so the reference is reparented to the
                // solution of the most recent project that added it.
                if(project != null && project.Solution != null) {
                    SolutionElement solution = project.Solution as SolutionElement;
                    reference.SetParent(solution);
                }

                AddProject(reference, project);
                return reference;
            }
        }
        /// <summary>
        /// If no registered entry matches, RemoveProject receives null and nothing changes.
        /// </summary>
        public void RemoveAssemblyReference(ProjectElement project, AssemblyReference assembly) {
            lock(this) {
                AssemblyReference reference = FindAssemblyReference(assembly);
                RemoveProject(reference, project);
            }
        }
        /// <summary>
        /// Registers an unknown path with no project, so the entry has an empty project set until a
        /// project adds it.
        /// </summary>
        public AssemblyReference GetAssemblyReference(string path) {
            lock(this) {
                AssemblyReference reference = FindAssemblyReference(path);
                if(reference != null)
                    return reference;
                reference = new AssemblyReference(path);
                AddAssemblyReference(null, reference);
                return reference;
            }
        }
        /// <summary>
        /// Unlike Clear, this keeps the registry and models and ignores CanClear; it only
        /// invalidates loaded assembly data and the shared strings.
        /// </summary>
        public void Rebuild() {
            lock(this) {
                InvalidateAssemblies();
                _Strings.ClearStrings();
            }
        }
        /// <summary>
        /// Order: close all scopes, drop every registration, clear the strings, then close each
        /// model's cache manager and empty the model list and cookie lookup. With CanClear false
        /// nothing happens.
        /// </summary>
        public void Clear() {
            lock(this) {
                if(!_CanClear)
                    return;
                ScopeManager.CloseAll();
                _AssemblyReferences.Clear();
                _Strings.ClearStrings();
                CloseFileSystem();
            }
        }
        void CloseFileSystem() {
            if(_AssemblyModels == null)
                return;
            for(int i = 0; i < _AssemblyModels.Count; i++)
                _AssemblyModels[i].CacheManager.Close();
            _AssemblyModels.Clear();
            _AssemblyModelsCache.Clear();
        }
        /// <summary>
        /// Resolves the assembly file, maps it to its cache path, creates the directory and writes
        /// the model there. It stops silently if a step yields nothing or the model is not a
        /// MetaDataAssemblyModel.
        /// </summary>
        public void SaveAssembly(SolutionElement solution, AssemblyReference reference) {
            if(reference == null)
                return;
            string assemblyPath = GetAssemblyPath(reference);
            if(string.IsNullOrEmpty(assemblyPath))
                return;
            string cachedFileName = GetAssemblyCachePath(solution, assemblyPath);
            if(string.IsNullOrEmpty(cachedFileName))
                return;
            FileUtilities.CreateDirectoryIfNecessary(cachedFileName);
            MetaDataAssemblyModel model = reference.AssemblyModel as MetaDataAssemblyModel;
            if(model == null)
                return;
            model.Write(cachedFileName);
        }
        /// <summary>
        /// Takes no lock; returns a new list of the non-null members managers of the recorded
        /// models.
        /// </summary>
        public List<TypeMembersManager> GetTypeManagers() {
            List<TypeMembersManager> result = new List<TypeMembersManager>();
            if(_AssemblyModels != null) {
                for(int i = 0; i < _AssemblyModels.Count; i++) {
                    MetaDataAssemblyModel model = _AssemblyModels[i];
                    if(model != null && model.MembersManager != null)
                        result.Add(model.MembersManager);
                }
            }
            return result;
        }

        /// <summary>
        /// Tries in order: the full name through ScopeManager, then the file path made local.
        /// Unless the reference came from VS, it next tries a framework lookup by name and finally
        /// a search of the known assembly folders. A VS reference without full name or file path
        /// gives an empty string.
        /// </summary>
        public string GetAssemblyPath(AssemblyReference reference) {
            if(reference == null)
                return string.Empty;
            if(reference.HasFullName) {
                string fullName = reference.FullName;
                if(!string.IsNullOrEmpty(fullName))
                    return ScopeManager.GetAssemblyPath(fullName);
            }

            if(!string.IsNullOrEmpty(reference.FilePath))
                return PathUtils.GetLocalPath(reference.FilePath);
            if(reference.FromVS)
                return string.Empty;
            string assemblyPath = FrameworkHelper.GetAssemblyPath(reference.Name);
            if(!string.IsNullOrEmpty(assemblyPath))
                return assemblyPath;
            string[] searchFolders = FrameworkHelper.GetAssemblyFoldersPaths();
            return FrameworkHelper.GetAssemblyPath(reference.Name, searchFolders);
        }
        public void SetParentSolution(SolutionElement solution) {
            _Solution = solution;
        }
        /// <summary>
        /// Registers the assembly path if it is new, then searches that reference with caching
        /// enabled.
        /// </summary>
        public IElement FindElementByFullName(string assemblyPath, string fullName, bool caseSensitive) {
            if(string.IsNullOrEmpty(assemblyPath) || string.IsNullOrEmpty(fullName))
                return null;
            AssemblyReference reference = GetAssemblyReference(assemblyPath);
            if(reference == null)
                return null;
            return reference.FindElementByFullName(fullName, true, caseSensitive);
        }
        /// <summary>
        /// Takes a snapshot through Assemblies under the lock, then loads each model outside it, so
        /// loading does not hold the manager lock.
        /// </summary>
        public void LoadAllAssemblies() {
            AssemblyReferenceCollection assemblies = Assemblies;
            if(assemblies != null && assemblies.Count > 0) {
                foreach(AssemblyReference reference in assemblies) {
                    AssemblyModelBase model = reference.AssemblyModel;
                    if(model != null)
                        model.LoadIfNeeded();
                }
            }
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void LoadAllAssemblies(ScopeOptions options) {
            AssemblyReferenceCollection assemblies = Assemblies;
            if(assemblies != null && assemblies.Count > 0) {
                foreach(AssemblyReference reference in assemblies) {
                    AssemblyModelBase model = reference.AssemblyModel;
                    if(model != null)
                        model.LoadIfNeeded(options);
                }
            }
        }

        /// <summary>
        /// Each read copies the keys under the lock into a new collection.
        /// </summary>
        public AssemblyReferenceCollection Assemblies { get { lock(this) { return GetAssemblies(); } } }
        public GlobalStringStorage Stings { get { return _Strings; } }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool CanClear { get { return _CanClear; } set { _CanClear = value; } }

        /// <summary>
        /// Double-checked creation: the unlocked test skips locking once the instance exists. The
        /// second test inside _InstanceLock keeps two racing threads from both constructing it.
        /// </summary>
        public static AssemblyReferenceManager Instance {
            get {
                if(_Instance == null) {
                    lock(_InstanceLock) {
                        if(_Instance == null) {
                            _Instance = createInstance();
                        }
                        return _Instance;
                    }
                } else
                    return _Instance;
            }
        }

        static AssemblyReferenceManager createInstance() {
            return new AssemblyReferenceManager();
        }

        static AssemblyReferenceManager _Instance;
        static object _InstanceLock = new object();
        /// <summary>
        /// Keys are registered assembly references; values are Hashtable sets of the projects using
        /// each one.
        /// </summary>
        Hashtable _AssemblyReferences;
        GlobalStringStorage _Strings;
        List<MetaDataAssemblyModel> _AssemblyModels;
        /// <summary>
        /// Keyed by the name cookie from GetAssemblyModelCookie; holds at most one model per
        /// cookie.
        /// </summary>
        Dictionary<int, MetaDataAssemblyModel> _AssemblyModelsCache;
        Dictionary<FrameworkVersion, string> _CoreAssemblyPaths;
        Dictionary<FrameworkVersion, string> _VBRuntimeAssemblyPaths;
        SolutionElement _Solution;
        /// <summary>
        /// Defaults to true. When false, Clear does nothing and references with no projects stay
        /// registered.
        /// </summary>
        bool _CanClear = true;


        #region IRemovableDataHolder Members

        public void RemoveUnusedData() {
            RemoveUnusedData(false);
        }
        /// <summary>
        /// The UTC tick timestamp is taken once, so every model is judged against the same instant.
        /// With skipTimeCheck each model releases its data unconditionally and the model-level
        /// RemoveUnusedData is skipped. Otherwise release depends on CanReleaseData, and
        /// RemoveUnusedData always runs.
        /// </summary>
        public void RemoveUnusedData(bool skipTimeCheck) {
            if(_AssemblyModels != null) {
                long now = DateTime.UtcNow.Ticks;
                for(int i = 0; i < _AssemblyModels.Count; i++) {
                    MetaDataAssemblyModel model = _AssemblyModels[i];
                    if(model != null) {
                        if(skipTimeCheck || model.CanReleaseData(now, null))
                            model.ReleaseUnusedData(null);
                        if(!skipTimeCheck)
                            model.RemoveUnusedData();
                    }
                }
            }
        }

        #endregion

    }
}
