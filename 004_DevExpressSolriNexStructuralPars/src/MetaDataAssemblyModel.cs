/*
 * Loads and caches the type model of one referenced assembly. Load first tries the solution's
 * metadata cache and, if the stored file size and write time no longer match the assembly file,
 * reads the assembly's metadata from its path or from supplied bytes, records the file info and
 * asks the reference manager to save the assembly. Both routes fill RootElements, friend assembly
 * names and XAML namespaces, and Load then builds the root element hash. Invalidate clears the
 * loaded flag and requeues the model for parsing when the file has changed.
 */
using System;
using System.ComponentModel;
using System.IO;

using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Common.Collections;

using DevExpress.ZenmeRix.MetaData;
using DevExpress.SolriNex.Diagnostics.General;

namespace DevExpress.SolriNex.StructuralParser {
    /// <summary>
    /// The loaded and released flags are guarded by lock(this), which the load methods share. C#
    /// locks are re-entrant, so LoadIfNeeded can call Load while already holding the lock.
    /// </summary>
    public class MetaDataAssemblyModel : AssemblyModelBase {
        private bool _IsLoaded;
        /// <summary>
        /// Holds the path, size and write time of the assembly file at the last load. These values
        /// decide whether the cache is still valid and whether Invalidate must trigger a reload.
        /// </summary>
        private AssemblyReferenceInfo _Info;
        private string[] _FriendAssemblyNames;
        private bool _IsReleased;
        private XmlNamespaces _XmlNamespaces;

        public MetaDataAssemblyModel(AssemblyReference assembly)
            : base(assembly) {
            _Info = new AssemblyReferenceInfo();
        }


        #region MetaDataScopes

        private string GetAssemblyPath() {
            return AssemblyReferenceManager.Instance.GetAssemblyPath(Assembly);
        }

        /// <summary>
        /// Returns null when the assembly has no resolved path or opening the scope throws.
        /// Exceptions are logged, not rethrown.
        /// </summary>
        private IMetaDataScope OpenMetaDataScope(ScopeOptions options) {
            try {
                string path = GetAssemblyPath();
                if(String.IsNullOrEmpty(path))
                    return null;

                return ScopeManager.FromFile(path, options);
            } catch(Exception exception) {
                Log.SendException(exception);
            }
            return null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        private IMetaDataScope OpenMetaDataScopeFromBytes(byte[] bytes, ScopeOptions options) {
            try {
                return ScopeManager.FromBytes(bytes, options, null, false);
            } catch (Exception exception) {
                Log.SendException(exception);
            }
            return null;
        }

        /// <summary>
        /// Reads an Int32 count, then that many elements. Elements that read back as null are
        /// skipped, so RootElements can gain fewer than count entries.
        /// </summary>
        private void ReadRootElements(LiteDataReader reader) {
            int count = reader.ReadInt32();
            for(int i = 0; i < count; i++) {
                IElement element = LiteMetaDataElement.Read(reader);
                if(element != null)
                    this.RootElements.Add(element);
            }
        }

        #endregion

        #region Cache

        /// <summary>
        /// Returns false when there is no SolutionElement, no assembly path, a missing or stale
        /// cache entry, or any exception. Load then falls back to reading metadata.
        /// </summary>
        private bool LoadFromCache() {
            SolutionElement solution = Solution as SolutionElement;
            if(solution == null)
                return false;
            string path = GetAssemblyPath();
            if(String.IsNullOrEmpty(path))
                return false;
            string cachePath = solution.GetAssemblyCachePath(path);

            try {
                BinaryReader reader = CacheManager.GetReader();

                AssemblyReferenceInfo info;
                // The info record is read from the reader here, before the content is read from
                // the same reader below.
                if(!CanLoadFromCache(reader, CacheManager, path, out info))
                    return false;
                // _Info is replaced before the content is read, so if reading the content throws,
                // _Info keeps the cached info.
                _Info = info;

                string[] friendAssemblyNames = null;
                XmlNamespaces xmlNamespaces = null;
                IElementCollection rootElements = null;
                CacheManager.ReadMetaDataAssemblyContent(reader, out friendAssemblyNames, out xmlNamespaces, out rootElements);
                _FriendAssemblyNames = friendAssemblyNames;
                _XmlNamespaces = xmlNamespaces;

                // A null collection leaves RootElements untouched. Load has already cleared it
                // beforehand.
                if (rootElements != null) {
                    RootElements.Clear();
                    RootElements.AddRange(rootElements);
                }
                AddElementsToNodes(this.RootElements);

                return true;
            } catch(Exception exception) {
                Log.SendException(exception);
                return false;
            }
        }

        #endregion

        private bool LoadFromMetaData() {
            const ScopeOptions options = ScopeOptions.LoadInvalidTypes;
            return LoadFromMetaDataBase(options);
        }

        /// <summary>
        /// Adds a fixed list of Windows.UI namespaces under the XAML presentation namespace, but
        /// only when the file name is exactly Windows.winmd (a case-sensitive comparison). Every
        /// other assembly returns without changes.
        /// </summary>
        private void TryAddWindowsRTXamlNamespaces() {
            try {
                // WinRT assembly doesn't have XmlnsDefinitionattributes
                string[] namespaces = { 
                    "Windows.UI", "Windows.UI.ApplicationSettings", "Windows.UI.Core", "Windows.UI.Input", "Windows.UI.Notifications",
                    "Windows.UI.Popups", "Windows.UI.StartScreen", "Windows.UI.Text", "Windows.UI.ViewManagement", "Windows.UI.WebUI",
                    "Windows.UI.Xaml", "Windows.UI.Xaml.Automation", "Windows.UI.Xaml.Automation.Peers", "Windows.UI.Xaml.Automation.Provider",
                    "Windows.UI.Xaml.Automation.Text", "Windows.UI.Xaml.Controls", "Windows.UI.Xaml.Controls.Primitives", "Windows.UI.Xaml.Data",
                    "Windows.UI.Xaml.Documents", "Windows.UI.Xaml.Hosting", "Windows.UI.Xaml.Input", "Windows.UI.Xaml.Interop",
                    "Windows.UI.Xaml.Markup", "Windows.UI.Xaml.Media", "Windows.UI.Xaml.Media.Animation", "Windows.UI.Xaml.Media.Imaging",
                    "Windows.UI.Xaml.Media.Media3D", "Windows.UI.Xaml.Navigation", "Windows.UI.Xaml.Printing", "Windows.UI.Xaml.Resources", "Windows.UI.Xaml.Shapes"
                };
                string path = GetAssemblyPath();
                if(String.IsNullOrEmpty(path))
                    return;
                string name = Path.GetFileName(path);
                if(name != "Windows.winmd")
                    return;
                // The metadata scope may supply no namespaces, so a collection is created here to
                // hold the added entries.
                if(_XmlNamespaces == null)
                    _XmlNamespaces = new XmlNamespaces();
                foreach(string str in namespaces) {
                    NamespaceInfo info = new NamespaceInfo(str, Assembly.Name);
                    _XmlNamespaces.Add("http://schemas.microsoft.com/winfx/2006/xaml/presentation", info);
                }
            }
            catch (Exception exception) {
                Log.SendException(exception);
            }
        }

        #region MetaDataLoading

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool LoadFromMetaDataBaseWithoutOpen(IMetaDataScope scope, ScopeOptions options) {
            if(scope == null)
                return false;

            try {
                try {
                    _FriendAssemblyNames = scope.FriendAssemblyNames;
                    _XmlNamespaces = scope.XmlNamespaces;

                    // This must follow the assignment from the scope, because it appends to that
                    // collection rather than replacing it.
                    TryAddWindowsRTXamlNamespaces();
                    MetaDataAssemblyContext context = new MetaDataAssemblyContext(scope);
                    // Tests for the flag bit only, so other bits in options do not affect it.
                    context.LoadInvalidTypes = ((options & ScopeOptions.LoadInvalidTypes) == ScopeOptions.LoadInvalidTypes);
                    context.Load(RootElements);
                    AddElementsToNodes(this.RootElements);

                } catch(Exception exception) {
                    Log.SendException(exception);
                    return false;
                }

            } finally {
                scope.Close(true);
            }

            return true;
        }

        /// <summary>
        /// A null scope, whether from a missing path or an open failure, makes this return false
        /// without loading anything.
        /// </summary>
        public bool LoadFromMetaDataBase(ScopeOptions options) {
            IMetaDataScope scope = OpenMetaDataScope(options);
            return LoadFromMetaDataBaseWithoutOpen(scope, options);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool LoadFromMetaDataBase(byte[] bytes, ScopeOptions options) {
            IMetaDataScope scope = OpenMetaDataScopeFromBytes(bytes, options);
            return LoadFromMetaDataBaseWithoutOpen(scope, options);
        }

        #endregion

        /// <summary>
        /// Without a resolved path, the assembly is reported as unchanged, so Invalidate does
        /// nothing.
        /// </summary>
        private bool AssemblyWasChanged() {
            string path = GetAssemblyPath();
            if(String.IsNullOrEmpty(path))
                return false;

            return _Info.WasChanged(path);
        }

        /// <summary>
        /// Records the path, file length and last write time of the assembly as it is now.
        /// WasChanged later compares against these to detect edits.
        /// </summary>
        private void StoreAssemblyInfo() {
            string path = GetAssemblyPath();
            if(String.IsNullOrEmpty(path))
                return;

            _Info = new AssemblyReferenceInfo();
            FileInfo info = new FileInfo(path);

            _Info.Path = path;
            _Info.LastFileSize = info.Length;
            _Info.LastWriteTime = info.LastWriteTime;
        }

        /// <summary>
        /// A null Path means no file info has been recorded yet. Write uses this check to record it
        /// before saving.
        /// </summary>
        private bool IsInfoNotStored() {
            return _Info.Path == null;
        }

        /// <summary>
        /// Returns true only when an info record can be read and WasChanged reports the file
        /// unchanged. A null reader or manager, a null record, or any exception yields false.
        /// </summary>
        private bool CanLoadFromCache(BinaryReader reader, MetaDataCacheManager manager, string assemblyPath, out AssemblyReferenceInfo info) {
            info = null;

            if(reader == null || manager == null)
                return false;
            try {
                info = manager.ReadInfo(reader);
                if(info == null)
                    return false;
                return !info.WasChanged(assemblyPath);
            } catch {
                return false;
            }
        }


        /// <summary>
        /// Does nothing when there is no cache manager.
        /// </summary>
        internal void WriteMembers(ICachedMemberType type, LiteMemberElementCollection membersList) {
            if(CacheManager == null)
                return;
            CacheManager.WriteMembers(type, membersList);
        }

        #region Overrides

        /// <summary>
        /// Every element is reported complete and no element is built on lookup. The whole content
        /// comes from Load.
        /// </summary>
        protected override bool CompleteElement(IElement element, string fullName) {
            return true;
        }

        protected override IElement BuildNewElement(IElementCollection collector, string fullName, bool caseSensitive) {
            return null;
        }

        /// <summary>
        /// Returns an empty string when there is no SolutionElement or no resolved assembly path.
        /// </summary>
        protected override string GetCachePath() {
            SolutionElement solution = Solution as SolutionElement;
            if(solution == null)
                return String.Empty;
            string path = GetAssemblyPath();
            if(String.IsNullOrEmpty(path))
                return String.Empty;
            return solution.GetAssemblyCachePath(path);
        }


        public override void LoadIfNeeded() {
            lock(this) {
                if(_IsLoaded)
                    return;
                Load();
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override void LoadIfNeeded(ScopeOptions options) {
            // Passing null bytes makes the load read metadata from the assembly path.
            LoadIfNeeded(null, options);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void LoadIfNeeded(byte[] bytes, ScopeOptions options) {
            lock(this) {
                if (_IsLoaded)
                    return;
                Load(bytes, options);
            }
        }

        /// <summary>
        /// Clearing comes first so a reload does not append to the previous root elements. The hash
        /// is rebuilt on both the cache and metadata routes before the model is marked loaded.
        /// </summary>
        public override void Load() {
            lock(this) {
                _IsReleased = false;

                Clear();
                bool success = LoadFromCache();
                if(!success) {
                    LoadFromMetaData();

                    // The file info is recorded after reading, so a later WasChanged compares
                    // against the version that was just loaded.
                    StoreAssemblyInfo();

                    SolutionElement solution = Solution as SolutionElement;
                    AssemblyReferenceManager.Instance.SaveAssembly(solution, Assembly);
                }
                BuildRootElementsHash();
                _IsLoaded = true;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void Load(ScopeOptions options) {
            Load(null, options);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void LoadWithoutOpen(IMetaDataScope scope, ScopeOptions options) {
            if(scope == null)
                return;
            LoadFromMetaDataBaseWithoutOpen(scope, options);
            BuildRootElementsHash();
            _IsLoaded = true;
        }

        /// <summary>
        /// Follows the same steps as Load(). When the cache misses, supplied bytes are read instead
        /// of the file, and a null bytes argument means the file at the assembly path.
        /// </summary>
        public void Load(byte[] bytes, ScopeOptions options) {
            lock(this) {
                _IsReleased = false;

                Clear();
                bool success = LoadFromCache();
                if (!success) {
                    if (bytes == null) {
                        LoadFromMetaDataBase(options);
                    } else {
                        LoadFromMetaDataBase(bytes, options);
                    }

                    StoreAssemblyInfo();

                    SolutionElement solution = Solution as SolutionElement;
                    AssemblyReferenceManager.Instance.SaveAssembly(solution, Assembly);
                }
                BuildRootElementsHash();
                _IsLoaded = true;
            }
        }

        /// <summary>
        /// The access time is updated even when nothing changed. The file check runs outside the
        /// lock, and only a changed file clears the loaded flag and queues this model with the
        /// parse worker.
        /// </summary>
        public override void Invalidate() {
            DateTime now = DateTime.UtcNow;
            UpdateAccessInfo(now.Ticks);
            bool invalid = AssemblyWasChanged();
            if(!invalid)
                return;
            lock(this) {
                _IsLoaded = false;
                ParseWorkerThread.Instance.AddReference(this);
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void CloseCache() {
            CacheManager.Close();
        }


        /// <summary>
        /// Points the cache manager at the given file and replaces the info, friend names and
        /// namespaces with what it reads. Any exception is caught and ignored; fields assigned
        /// before the failure keep their new values.
        /// </summary>
        public void Read(string file) {
            lock(this) {
                try {
                    AssemblyReferenceInfo info = null;
                    string[] friendAssemblyNames = null;
                    XmlNamespaces xmlNamespaces = null;
                    IElementCollection rootElements = null;
                    CacheManager.UpdateStoragePath(file);
                    CacheManager.ReadMetaDataAssembly(out info, out friendAssemblyNames, out xmlNamespaces, out rootElements);
                    _Info = info;
                    _FriendAssemblyNames = friendAssemblyNames;
                    _XmlNamespaces = xmlNamespaces;
                    if (rootElements != null) {
                        RootElements.Clear();
                        RootElements.AddRange(rootElements);
                    }

                } catch {
                }
            }
        }

        /// <summary>
        /// Records the current file info first if none is stored, so the written data carries a
        /// path, size and write time.
        /// </summary>
        public void Write(string file) {
            lock(this) {
                try {
                    if(IsInfoNotStored())
                        StoreAssemblyInfo();
                    CacheManager.UpdateStoragePath(file);
                    CacheManager.WriteMetaDataAssembly(_Info, _FriendAssemblyNames, _XmlNamespaces, this.RootElements);

                } catch {
                }
            }
        }

        #endregion

        protected override bool IsLoaded {
            get { return _IsLoaded; }
            set { _IsLoaded = value; }
        }

        protected internal override bool IsReleased {
            get { return _IsReleased; }
            set { _IsReleased = value; }
        }


        /// <summary>
        /// Null when there is no assembly reference or its parent is not a SolutionElement.
        /// </summary>
        public override ISolutionElement Solution {
            get {
                AssemblyReference reference = Assembly;
                if(reference == null)
                    return null;
                return reference.Parent as SolutionElement;
            }
        }

        /// <summary>
        /// Reading this refreshes the access time. It can return null before a load, or when the
        /// metadata or cache supplied none.
        /// </summary>
        public override string[] FriendAssemblyNames {
            get { 
                UpdateAccessInfo(DateTime.UtcNow.Ticks);
                return _FriendAssemblyNames; 
            }
        }

        public override XmlNamespaces XmlNamespaces {
            get { 
                UpdateAccessInfo(DateTime.UtcNow.Ticks);
                return _XmlNamespaces; 
            }
        }
    }
}
