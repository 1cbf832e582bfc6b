/*
 * Holds the metadata model of one referenced assembly. It keeps a root element collection, a
 * full-name hash of type and namespace elements, an extension-methods cache, and a lazily created
 * cache manager and type members manager. Subclasses do the actual loading (IsLoaded,
 * LoadIfNeeded, Load) and element building. BuildRootElementsHash walks the roots, registers types
 * with the members manager and fills the hash, which FindElementByFullName then reads. Lookups and
 * most getters stamp the last access time through UpdateAccessInfo. After ReleaseInterval idle
 * ticks, ReleaseUnusedData clears everything and marks the model released, and the next stamped
 * access calls LoadIfNeeded.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using DevExpress.ZenmeRix.MetaData;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.StructuralParser {
  public abstract class AssemblyModelBase : SourceFile, IAssemblyModel, IRemovableDataHolder, IAccessTimeInfoCollector {
    #region data fields
    /// <summary>
    /// Currently unused lock object; shared state, including the cache lookup in
    /// FindElementByFullName, is guarded by lock(this).
    /// </summary>
    private readonly object _NullElementsLock = new object();
    private readonly AssemblyReference _Assembly;
    /// <summary>
    /// Keyed by element full name; holds only type and namespace elements, and the first element
    /// added under a name keeps the slot.
    /// </summary>
    private HybridObjectStorage _RootElementsHash;
    private IElementCollection _RootElements;
    /// <summary>
    /// Answers extension-method queries per namespace or type element; emptied by Clear.
    /// </summary>
    private ExtensionMethodsCache _ExtensionsCache;
    /// <summary>
    /// ScopeOptions.None (the default) makes LoadCache call the parameterless LoadIfNeeded.
    /// </summary>
    private ScopeOptions _OptionsForCacheLoad;
    /// <summary>
    /// Created on first use of CacheManager with the path from GetCachePath.
    /// </summary>
    private MetaDataCacheManager _CacheManager;
    /// <summary>
    /// Created on first use of MembersManager; creating it also forces CacheManager creation.
    /// </summary>
    private TypeMembersManager _MembersManager;
    protected abstract bool IsLoaded { get; set; }
    #endregion

    protected abstract string GetCachePath();

    protected abstract bool CompleteElement(IElement element, string fullName);

    protected abstract IElement BuildNewElement(IElementCollection collector, string fullName, bool caseSensitive);

    #region .ctor
    public AssemblyModelBase(AssemblyReference assembly) {
      _Assembly = assembly;
      _RootElementsHash = new HybridObjectStorage();
      _ExtensionsCache = new ExtensionMethodsCache();
    }
    #endregion

    #region Methods

    /// <summary>
    /// Re-parents root elements to this model; null elements, elements already parented here and
    /// elements not implementing IElementModifier are left as they are.
    /// </summary>
    protected void AddElementsToNodes(IElementCollection rootElements) {
      if (rootElements == null) return;
      for (int i = 0; i < rootElements.Count; i++) {
        IElement element = rootElements[i];

        if (element  == null) continue;
        if (element.Parent == this) continue;
        if (!(element is IElementModifier)) continue;

        ((IElementModifier)element).SetParent(this);
      }
    }

    /// <summary>
    /// Runs under lock(this), so concurrent collectors cannot insert the same full name twice; null
    /// and non type/namespace elements are ignored.
    /// </summary>
    protected void AddElementToRootHash(IElement element) {
      lock (this) {
        object exists;
        if (element == null)
          return;
        if (!ElementFilters.IsTypeOrNamespace(element))
          return;
          
        string fullName = element.FullName;
        // Going through the RootElementsHash property also refreshes the access time.
        exists = RootElementsHash[fullName];
        // Duplicate full names keep the existing entry; e.g. a second "System.Collections"
        // namespace element is dropped.
        if (exists != null) return;

        RootElementsHash.Add(fullName, element);
      }
    }

    /// <summary>
    /// Get takes an ignore-case flag, hence the negation; the caller in FindElementByFullName holds
    /// lock(this) around this call.
    /// </summary>
    protected IElement FindInCache(string fullName, bool caseSensitive) {
      object found = RootElementsHash.Get(fullName, !caseSensitive);
      return found as IElement;
    }

    private void CollectElements(IEnumerable elements, bool useRecursion) {
      if (elements == null) return;
      foreach (object obj in elements) {
        IElement element = obj as IElement;
        CollectElement(element, useRecursion);
      }
    }

    /// <summary>
    /// The type/namespace filter here also prunes every child passed in during recursion, so
    /// members and other kinds never reach the hash.
    /// </summary>
    private void CollectElement(IElement element, bool useRecursion) {
      if (element == null || !ElementFilters.IsTypeOrNamespace(element)) return;
      LiteMetaDataTypeElement type = element as LiteMetaDataTypeElement;
      // register Type with Members manager
      if (type != null) {
        // On-demand member loading is switched on before children are walked and, in the recursive
        // case, switched off again only after the subtree has been collected.
        type.LoadMembersOnDemand = true;
        MembersManager.Add(type, default(MembersAccessPriority));
        type.RegisterManager(MembersManager);
      }
      AddElementToRootHash(element);
      if (!useRecursion)
        return;

      System.Collections.Generic.IEnumerable<IElement> children = element.AllChildren;
      CollectElements(children, useRecursion);
      if (type != null) {
        type.LoadMembersOnDemand = false;
      }
    }

    /// <summary>
    /// Expects RootElements to be populated first; each root is collected with recursion so nested
    /// namespaces and types are hashed too.
    /// </summary>
    protected void BuildRootElementsHash() {
      foreach (IElement child in this.RootElements) {
        CollectElement (child, true);
      }
    }

    /// <summary>
    /// Dispatches on element kind; null or any element that is neither a namespace nor a type
    /// yields null.
    /// </summary>
    protected IElementCollection FindExtensionMethods(IElement element, string name, bool isCaseSensitive) {
      if (element == null) return null;

      INamespaceElement ns = element as INamespaceElement;
      if (ns != null) return _ExtensionsCache.Get(ns, name, isCaseSensitive);

      ITypeElement type = element as ITypeElement;
      if (type != null) return _ExtensionsCache.Get(type, name, isCaseSensitive);

      return null;
    }

    /// <summary>
    /// With cache set, the new element is built into RootElements and all roots are then
    /// re-parented to this model; otherwise it is built into a throwaway collection. Either way the
    /// builder's result is returned, or null for a null name.
    /// </summary>
    protected virtual IElement BuildNewElement(string fullName, bool cache, bool caseSensitive) {
      if (fullName == null) {
        return null;
      }
      IElement newElement = null;
      if (cache) {
        newElement = BuildNewElement(this.RootElements, fullName, caseSensitive);
        AddElementsToNodes(RootElements);
      } else {
        IElementCollection collector = new IElementCollection();
        newElement = BuildNewElement(collector, fullName, caseSensitive);
        if (newElement == null) {
          return null;
        }
      }

      return newElement;
    }
    #endregion 

    #region IAssemblyModel

    /// <summary>
    /// Wraps loading in a profiling task only when the service asks for it; the finally block ends
    /// the task even if loading throws.
    /// </summary>
    public override void LoadCache() {
      IProfilingTask task = null;
      IProfilingService service = ParserServices.ProfilingService;
      if (service.NeedProfileParsing) {
        task = service.StartTask(String.Format("Loading assembly {0}", Assembly.Name));
      }

      try {
        if (_OptionsForCacheLoad == ScopeOptions.None) {
          LoadIfNeeded();
        } else {
          LoadIfNeeded(_OptionsForCacheLoad);
        }
      } finally {
        if (task != null) {
          service.EndTask(task);
        }
      }
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void SetScopeOptions(ScopeOptions options) {
      _OptionsForCacheLoad = options;
    }

    /// <summary>
    /// Elements that have a Project come from source code and are skipped; with full set, children
    /// are completed depth-first using the child count taken before the loop.
    /// </summary>
    public virtual void CompleteElement(IElement element, bool full) {
      UpdateAccessInfo(DateTime.UtcNow.Ticks);

      if (element == null) return;
      if (element.Project != null) return;

      CompleteElementIfNeeded(element);
      if (full) {
        IElementCollection children = element.Children;
        if (children == null) return;
        int count = children.Count;
        for (int i = 0; i < count; i++) {
          IElement child = children[i];
          CompleteElement(child, true);
        }
      }
    }

    public abstract void LoadIfNeeded();

    [EditorBrowsable(EditorBrowsableState.Never)]
    public abstract void LoadIfNeeded(ScopeOptions options);

    public abstract void Load();

    public virtual void CompleteElementIfNeeded(IElement element, string fullName) {
      UpdateAccessInfo(DateTime.UtcNow.Ticks);
    }

    public virtual void CompleteElementIfNeeded(IElement element) {
      UpdateAccessInfo(DateTime.UtcNow.Ticks);
    }

    public IElement FindElementByFullName(string fullName, bool caseSensitive) {
      UpdateAccessInfo(DateTime.UtcNow.Ticks);
      // Defaults cache to true.
      return FindElementByFullName(fullName, true, caseSensitive);
    }

    public IElement FindElementByFullName(string fullName, bool cache, bool caseSensitive) {
      UpdateAccessInfo(DateTime.UtcNow.Ticks);
      // Defaults complete to true.
      return FindElementByFullName(fullName, cache, caseSensitive, true);
    }

    /// <summary>
    /// Reads only the hash: an empty or null name or an unloaded model gives null, and nothing is
    /// built on a miss.
    /// </summary>
    public virtual IElement FindElementByFullName(string fullName, bool cache, bool caseSensitive, bool complete) {
      
      UpdateAccessInfo(DateTime.UtcNow.Ticks);
      
      if (fullName == null || fullName.Length == 0)
        return null;
      if (!IsLoaded)
        return null;

      // The name is normalized by SourceModelUtils.ReplaceAccessOperators before lookup, so it is
      // compared with hash keys in that form.
      fullName = SourceModelUtils.ReplaceAccessOperators(fullName);

      IElement result;
      lock (this) {
        result = null;
        result = FindInCache(fullName, caseSensitive);
      }

      return result;
    }

    /// <summary>
    /// A null fullName searches every root element and merges their hits; when roots exist but
    /// nothing matches, the result is an empty collection rather than null.
    /// </summary>
    public IElementCollection FindExtensionMethods(string fullName, string name, bool isCaseSensitive) {
      UpdateAccessInfo(DateTime.UtcNow.Ticks);
      if (fullName == null) {
        if (RootElements == null || RootElements.Count == 0)
          return null;
        IElementCollection res = new IElementCollection();
        foreach (IElement child in RootElements) {
          IElementCollection searchResult = FindExtensionMethods(child, name, isCaseSensitive);
          if (searchResult != null && searchResult.Count > 0)
            res.AddRange(searchResult);
        }
        return res;
      }
      
      // Resolves the namespace or type through the hash, then searches it.
      IElement element = FindElementByFullName(fullName, isCaseSensitive);
      if (element == null)
        return null;
      return FindExtensionMethods(element, name, isCaseSensitive);
    }

    /// <summary>
    /// Types are removed from the members manager first, because that step enumerates the hash
    /// values before the hash is cleared.
    /// </summary>
    public virtual void Clear() {
      lock (this) {
        RemoveTypesFromMemberManager();
        if (this._RootElements != null) {
          this._RootElements.Clear();
          this._RootElements = null;
        }
        this._RootElementsHash.Clear();
        this._ExtensionsCache.Clear();
      }
    }

    /// <summary>
    /// Only hashed values implementing ICachedMemberType are unregistered; reading MembersManager
    /// may create the managers.
    /// </summary>
    private void RemoveTypesFromMemberManager() {
      if (this._RootElementsHash == null) { return; }
      TypeMembersManager manager = MembersManager;
      IEnumerable<object> types = _RootElementsHash.GetValues();
      foreach (object obj in types) {
        ICachedMemberType type = obj as ICachedMemberType;
        if (type != null) {
          manager.RemoveType(type);
        }
      }
    }

    #region Properties

    private HybridObjectStorage RootElementsHash {
      get {
        UpdateAccessInfo(DateTime.UtcNow.Ticks);
        return this._RootElementsHash;
      }
    }

    internal MetaDataCacheManager CacheManager {
      get {
        if (_CacheManager == null) {
          _CacheManager = new MetaDataCacheManager(GetCachePath());
        }
        return _CacheManager;
      }
    }

    internal TypeMembersManager MembersManager {
      get {
        if (_MembersManager == null) {
          _MembersManager = new TypeMembersManager(CacheManager);
        }
        return _MembersManager;
      }
    }

    public AssemblyReference Assembly {
      get {
        UpdateAccessInfo(DateTime.UtcNow.Ticks);
        return this._Assembly;
      }
    }

    IAssemblyReference IAssemblyModel.Assembly {
      get {
        return this.Assembly;
      }
    }

    /// <summary>
    /// Created on first access under lock(this), so callers never get null.
    /// </summary>
    public IElementCollection RootElements {
      get {
        lock (this) {
          UpdateAccessInfo(DateTime.UtcNow.Ticks);
          if (this._RootElements == null) this._RootElements = new IElementCollection();
          return this._RootElements;
        }
      }
    }

    public override string[] FriendAssemblyNames {
      get {
        UpdateAccessInfo(DateTime.UtcNow.Ticks);
        return null;
      }
    }

    public virtual Common.Collections.XmlNamespaces XmlNamespaces {
      get {
        UpdateAccessInfo(DateTime.UtcNow.Ticks);
        return null;
      }
    }

    #endregion // Properties
    #endregion // IAssemblyModle

    #region IRemovableDataHolder members
    /// <summary>
    /// Nothing to do if the cache manager was never created; otherwise the manager's own idle test
    /// decides whether its data is released.
    /// </summary>
    public void RemoveUnusedData() {
      if (_CacheManager == null) return; // data was freed
      if (_CacheManager.CanReleaseData(DateTime.UtcNow.Ticks, null)) {
        _CacheManager.ReleaseUnusedData(null);
      }
    }
    #endregion

    #region IAccessTimeInfoCollector members

    long _LastAccessTime;

    /// <summary>
    /// Any stamped access to a released model triggers LoadIfNeeded, so released data is brought
    /// back transparently.
    /// </summary>
    public void UpdateAccessInfo(long time) {
      _LastAccessTime = time;
      if (IsReleased) {
        LoadIfNeeded();
      }
    }

    protected internal abstract bool IsReleased { get; set; }

    /// <summary>
    /// Released or unloaded models report false. Math.Abs makes a time earlier than the last access
    /// count as elapsed too; a gap exactly equal to ReleaseInterval already allows release.
    /// </summary>
    public bool CanReleaseData(long time, object data) {
      if (IsReleased || !IsLoaded) return false;
      long diff = Math.Abs(time - _LastAccessTime);
      bool canRelease = diff >= AccessTimeInfoHelper.ReleaseInterval;
      return canRelease;
    }

    /// <summary>
    /// The finally block sets IsLoaded false and IsReleased true even if Clear throws, so the next
    /// UpdateAccessInfo reloads.
    /// </summary>
    public void ReleaseUnusedData(object data) {
      if (IsReleased) return;
      try {
        Clear();
      } finally {
        IsLoaded = false;
        IsReleased = true;
      }
    }

    #endregion
  }
}
