/*
 * Describes one assembly reference: name, version parts, culture, public key token, path, aliases
 * and the source project for project references. Instances are filled from a copy, an
 * AssemblyName, a bare path, a VSLangProj Reference or web-site reference info; reads of Reference
 * members that may throw are wrapped with fallbacks. Element and extension-method lookups go to an
 * AssemblyModelBase created lazily by AssemblyReferenceManager.Instance; project references
 * (non-empty SourceProjectFullName) get no model. A name that misses is retried with a leading
 * alias prefix stripped. Extension-method results, including nulls, are memoized per case
 * sensitivity under a "namespace\name" key. Aliases are parsed lazily from a comma-separated
 * string that SetAliasesString replaces.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Common.Collections;
using System.IO;
using System.Reflection;
using System.Text;
using System.Collections;
using VSLangProj;
using System.Collections.Generic;
using VSLangProj80;
using DevExpress.ZenmeRix.WebProjectInfo;

namespace DevExpress.SolriNex.StructuralParser {
  public class AssemblyReference : PathElement, IAssemblyReference {

    #region .ctors
    /// <summary>
    /// Used by Clone, which then fills the instance through CloneDataFrom.
    /// </summary>
    protected AssemblyReference() {
    }

    /// <summary>
    /// Copies identity, path and the raw aliases string; unlike CloneDataFrom it leaves FullName,
    /// IsBroken, SourceProjectFullName and the VS-origin flag at their defaults.
    /// </summary>
    public AssemblyReference(AssemblyReference reference) {
      _BuildNumber = reference.BuildNumber;
      _CopyLocal = reference.CopyLocal;
      _Culture = reference.Culture;
      _Description = reference.Description;
      _Identity = reference.Identity;
      _MajorVersion = reference.MajorVersion;
      _MinorVersion = reference.MinorVersion;
      this.InternalName = reference.Name;
      this.SetFilePath(reference.FilePath);
      _PublicKeyToken = reference.PublicKeyToken;
      _RevisionNumber = reference.RevisionNumber;
      _StrongName = reference.StrongName;
      _Type = reference.Type;
      _Version = reference.Version;
      _AliasesString = reference._AliasesString;
    }

    /// <summary>
    /// Version parts and text come from assemblyName.Version, culture from its CultureInfo name,
    /// and the path from CodeBase.
    /// </summary>
    public AssemblyReference(AssemblyName assemblyName) {
      if (assemblyName == null) {
        throw new ArgumentNullException("assemblyName");
      }

      Version version = assemblyName.Version;
      this._BuildNumber = version.Build;
      this._MajorVersion = version.Major;
      this._MinorVersion = version.Minor;
      this._RevisionNumber = version.Revision;
      this._CopyLocal = false;
      this._Culture = assemblyName.CultureInfo.Name;
      this._Description = String.Empty;
      this._Identity = String.Empty;
      this.InternalName = assemblyName.Name;
      this.SetFilePath(assemblyName.CodeBase);
      this._PublicKeyToken = GetPublicKeyToken(assemblyName);
      // A reference counts as strong-named exactly when a non-empty token was produced.
      this._StrongName = _PublicKeyToken != null && _PublicKeyToken.Length > 0;
      this._Type = prjReferenceType.prjReferenceTypeAssembly;
      this._Version = assemblyName.Version.ToString();
    }

    /// <summary>
    /// Only the path is set; every other field keeps its default, so MajorVersion is 0 and
    /// SyncIfNeeded can fill it later.
    /// </summary>
    public AssemblyReference(string assemblyPath) {
      if (assemblyPath == null) {
        throw new ArgumentNullException("assemblyPath");
      }
      this.SetFilePath(assemblyPath);
    }

    public AssemblyReference(Reference reference) {
      SetFieldsFromVsReference(reference);
    }

    public AssemblyReference(WebSiteReferenceInfo reference) {
      this.Name = reference.Name;
      this.SetFilePath(reference.FullPath);
      // Any non-null StrongName value from the web-site info, even an empty one, marks the
      // reference strong-named.
      this._StrongName = reference.StrongName != null;
      if (reference.ReferencedProject != null) {
        // Failure to read the referenced project's FullName is swallowed and leaves the source
        // project name unset.
        try {
          SetSourceProjectFullName(reference.ReferencedProject.FullName);
        } catch {
        }
      }
    }

    /// <summary>
    /// Marks the data as coming from a VSLangProj Reference. The members that may throw are read in
    /// separate helpers, so one failing read does not stop the remaining fields from being set.
    /// </summary>
    private void SetFieldsFromVsReference(Reference reference) {
      if (reference == null) return;
      _FromVS = true;
      _BuildNumber = reference.BuildNumber;
      _CopyLocal = reference.CopyLocal;
      _Culture = reference.Culture;
      _Description = GetDescription(reference);
      _Identity = reference.Identity;
      _MajorVersion = reference.MajorVersion;
      _MinorVersion = reference.MinorVersion;
      this.InternalName = reference.Name;
      this.SetFilePath(reference.Path);

      SetPublicKeyToken(reference);

      _RevisionNumber = reference.RevisionNumber;
      _StrongName = reference.StrongName;
      _Type = reference.Type;
      SetVersion(reference);
      SetSourceProjectFullName(reference);
      SetAliasesString(reference);
    }

    /// <summary>
    /// Returns an empty string for a null reference or when reading Description throws.
    /// </summary>
    private string GetDescription(Reference reference) {
      if (reference == null) return string.Empty;
      try {
        return reference.Description;
      } catch {
        return string.Empty;
      }
    }

    /// <summary>
    /// Lowercase hex, two digits per byte; e.g. bytes 0x0A, 0xFF give "0aff". A missing or empty
    /// token gives an empty string.
    /// </summary>
    private string GetPublicKeyToken(AssemblyName assemblyName) {
      byte[] bytes = assemblyName.GetPublicKeyToken();
      if (bytes == null || bytes.Length == 0)
        return String.Empty;
      StringBuilder fullTokenBuilder = new StringBuilder();
      for (int i = 0; i < bytes.Length; i++) {
        fullTokenBuilder.Append(bytes[i].ToString("x2"));
      }
      return fullTokenBuilder.ToString();
    }

    /// <summary>
    /// Leaves the token null when the read throws.
    /// </summary>
    private void SetPublicKeyToken(Reference reference) {
      _PublicKeyToken = null;
      try {
        _PublicKeyToken = reference.PublicKeyToken;
      } catch {
        _PublicKeyToken = null;
      }
    }

    /// <summary>
    /// Leaves the version text null when the read throws.
    /// </summary>
    private void SetVersion(Reference reference) {
      _Version = null;
      try {
        _Version = reference.Version;
      } catch {
        _Version = null;
      }
    }

    /// <summary>
    /// Null when there is no source project or it cannot be read; a non-empty value makes
    /// IsProjectReference true.
    /// </summary>
    private void SetSourceProjectFullName(Reference reference) {
      _SourceProjectFullName = null;
      if (reference == null) return;
      try {
        if (reference.SourceProject == null) return;
        _SourceProjectFullName = reference.SourceProject.FullName;
      } catch {
        _SourceProjectFullName = null;
      }
    }

    /// <summary>
    /// Starts from an empty aliases string, so a Reference without Reference3 support ends with an
    /// empty, non-null alias list.
    /// </summary>
    private void SetAliasesString(Reference reference) {
      SetAliasesString(string.Empty);
      if (reference == null)
        return;
      try {
        Reference3 reference3 = reference as Reference3;
        if (reference3 == null)
          return;
        string aliases = reference3.Aliases;
        SetAliasesString(aliases);
      } catch {
        SetAliasesString(string.Empty);
      }
    }
    #endregion

    /// <summary>
    /// Null or empty paths never match, not even each other. A case-insensitive text comparison
    /// comes first, e.g. "C:\a.dll" and "c:\A.DLL" match; then both are compared as Uris, and any
    /// Uri construction failure (such as a relative path) gives false.
    /// </summary>
    private bool PathsAreEqual(string first, string second) {
      if (string.IsNullOrEmpty(first) || string.IsNullOrEmpty(second)) return false;

      if (string.Compare(first, second, true) == 0) return true;

      try {
        Uri firstUri = new Uri(first);
        Uri secondUri = new Uri(second);
        return firstUri == secondUri;
      } catch { // any exception
        return false;
      }
    }

    /// <summary>
    /// Strips the first matching "alias + TypeAccessOperator" prefix; with alias "Ext" and operator
    /// ".", "Ext.N.T" becomes "N.T". No alias list or no match gives an empty string, which callers
    /// treat as "no retry"; null or empty input is returned unchanged.
    /// </summary>
    private string GetNameWithoutAlias(string fullName) {
      if (string.IsNullOrEmpty(fullName)) return fullName;
      if (Aliases == null) return string.Empty;
      foreach (string alias in Aliases) {
        if (string.IsNullOrEmpty(alias)) continue;

        string aliasValue = alias + ParserServices.LanguageService.TypeAccessOperator;
        if (fullName.StartsWith(aliasValue)) return fullName.Substring(aliasValue.Length);
      }
      return string.Empty;
    }

    #region BaseElement
    /// <summary>
    /// Base data is copied first; own fields are copied only from another AssemblyReference. The
    /// parsed alias list, model, source project and VS-origin flag are not copied, so the clone
    /// reparses aliases and creates its own model on demand.
    /// </summary>
    protected override void CloneDataFrom(BaseElement source, ElementCloneOptions options) {
      if (source == null) return;
      base.CloneDataFrom(source, options);
      if (!(source is AssemblyReference)) return;
      AssemblyReference src = (AssemblyReference)source;
      _Type = src._Type;
      _StrongName = src._StrongName;
      _Version = src._Version;
      _RevisionNumber = src._RevisionNumber;
      _PublicKeyToken = src._PublicKeyToken;
      _MinorVersion = src._MinorVersion;
      _MajorVersion = src._MajorVersion;
      _Identity = src._Identity;
      _Description = src._Description;
      _Culture = src._Culture;
      _CopyLocal = src._CopyLocal;
      _BuildNumber = src._BuildNumber;
      _FullName = src._FullName;
      _IsBroken = src._IsBroken;
      _SourceProjectFullName = src._SourceProjectFullName;
      _AliasesString = src._AliasesString;
    }
    #endregion

    #region Methods

    /// <summary>
    /// A found project is cached, but a null solution returns null without caching.
    /// </summary>
    internal ProjectElement GetSourceProject(SolutionElement solution) {
      if (this._SourceProject != null) return this._SourceProject;
      if (solution == null) return null;
      this._SourceProject = solution.GetProjectByFullName(this.SourceProjectFullName);
      return this._SourceProject;
    }

    /// <summary>
    /// Runs only while MajorVersion is not positive, i.e. version data is still unset. It refills
    /// from the first project reference with the same strong-name flag and exactly equal path;
    /// enumeration errors are swallowed.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void SyncIfNeeded(VSLangProj.VSProject vsProject) {
      if (this.MajorVersion > 0) return;
      try {
        foreach (Reference reference in vsProject.References) {
          if (reference.StrongName == this.StrongName && reference.Path == FilePath) {
            SetFieldsFromVsReference(reference);
            break;
          }
        }
      } catch {
      }
    }

    public static AssemblyReference CreateFromReference(AssemblyReference reference) {
      if (reference == null) return null;
      return new AssemblyReference(reference);
    }

    public static AssemblyReference CreateFromReference(Reference reference) {
      if (reference == null) return null;
      return new AssemblyReference(reference);
    }

    public static AssemblyReference CreateFromReference(WebSiteReferenceInfo reference) {
      if (reference == null) return null;
      return new AssemblyReference(reference);
    } 

    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void SetSourceProjectFullName(string fullName) {
      _SourceProjectFullName = fullName;
    }

    /// <summary>
    /// Compares against a VSLangProj Reference including Description but not source project or
    /// aliases; paths go through PathsAreEqual, so two empty paths count as different.
    /// </summary>
    public virtual bool IsEqual(Reference reference) {
      bool res = false;
      if (reference == null) return res;
      return Name == reference.Name 
        && StrongName == reference.StrongName 
        && PublicKeyToken == reference.PublicKeyToken 
        && PathsAreEqual(FilePath, reference.Path) 
        && Culture == reference.Culture 
        && Description == GetDescription(reference) 
        && MajorVersion == reference.MajorVersion 
        && MinorVersion == reference.MinorVersion 
        && RevisionNumber == reference.RevisionNumber 
        && BuildNumber == reference.BuildNumber;
    }

    /// <summary>
    /// Order-insensitive: null alias lists count as empty, counts must match, and every item here
    /// must occur there. Duplicates are not paired, so ["a","a"] equals ["a","b"].
    /// </summary>
    private bool AliasesIsEqual(AssemblyReference reference) {
      if (reference == null)
        return false;
      List<string> thisItems = this.Aliases == null ? new List<string>() : new List<string>(this.Aliases);
      List<string> thatItems = reference.Aliases == null ? new List<string>() : new List<string>(reference.Aliases);
      if (thisItems == null || thatItems == null)
        return false;
      if (thisItems.Count != thatItems.Count)
        return false;
      foreach (string thisItem in thisItems) {
        bool contains = thatItems.Contains(thisItem);
        if (!contains)
          return false;
      }
      return true;
    }

    /// <summary>
    /// Unlike the Reference overload, this skips Description and also requires equal source project
    /// names and aliases.
    /// </summary>
    public virtual bool IsEqual(AssemblyReference reference) {
      if (reference == null) return false;
      return Name == reference.Name 
        && StrongName == reference.StrongName 
        && PublicKeyToken == reference.PublicKeyToken 
        && PathsAreEqual(FilePath, reference.FilePath) 
        && Culture == reference.Culture 
        && MajorVersion == reference.MajorVersion 
        && MinorVersion == reference.MinorVersion 
        && RevisionNumber == reference.RevisionNumber 
        && BuildNumber == reference.BuildNumber
        && SourceProjectFullName == reference.SourceProjectFullName
        && AliasesIsEqual(reference);
    }

    public virtual IElement FindElementByFullName(string fullName, bool cache, bool caseSensitive) {
      return FindElementByFullName(fullName, cache, caseSensitive, true);
    }

    /// <summary>
    /// Tries the name as given first; on a miss, retries once with a leading alias prefix removed.
    /// Project references have no model and give null.
    /// </summary>
    public virtual IElement FindElementByFullName(string fullName, bool cache, bool caseSensitive, bool complete) {
      AssemblyModelBase model = this.AssemblyModel;
      if (model == null) return null;
      IElement result = model.FindElementByFullName(fullName, cache, caseSensitive, complete);
      if (result != null) return result;

      string nameWithoutAlias = GetNameWithoutAlias(fullName);
      if (string.IsNullOrEmpty(nameWithoutAlias)) return null;

      return model.FindElementByFullName(nameWithoutAlias, cache, caseSensitive, complete);
    }

    private Dictionary<string, IElementCollection> CaseSensitiveExtensionMethodSearchResuts {
      get {
        if (this._CaseSensitiveExtensionMethodSearchResuts == null) {
          this._CaseSensitiveExtensionMethodSearchResuts = new Dictionary<string, IElementCollection>(StringComparer.Ordinal);
        }
        return this._CaseSensitiveExtensionMethodSearchResuts;
      }
    }

    private Dictionary<string, IElementCollection> CaseInsensitiveExtensionMethodSearchResuts {
      get {
        if (this._CaseInsensitiveExtensionMethodSearchResuts == null) {
          this._CaseInsensitiveExtensionMethodSearchResuts = new Dictionary<string, IElementCollection>(StringComparer.OrdinalIgnoreCase);
        }
        return this._CaseInsensitiveExtensionMethodSearchResuts;
      }
    }

    /// <summary>
    /// A null namespace concatenates as empty, so (null, "M") gives the key "\M".
    /// </summary>
    private string GetKey(string namespaceName, string name) {
      return namespaceName + @"\" + name;
    }

    /// <summary>
    /// containsInCache tells a stored null result apart from an absent key; project references
    /// never use the cache.
    /// </summary>
    private IElementCollection GetExtensionMethodsFromCache(string nameSpace, string name, bool isCaseSensitive, out bool containsInCache) {
      containsInCache = false;
      if (IsProjectReference)
        return null;
      Dictionary<string, IElementCollection> caseResult = null;
      if (isCaseSensitive) {
        caseResult = CaseSensitiveExtensionMethodSearchResuts;
      } else {
        caseResult = CaseInsensitiveExtensionMethodSearchResuts;
      }
      IElementCollection result = null;
      if (caseResult.TryGetValue(GetKey(nameSpace, name), out result)) {
        containsInCache = true;
      }
      return result;
    }

    /// <summary>
    /// The first stored result for a key is kept. Null results are stored too, so a miss is not
    /// searched again; project references bypass storage.
    /// </summary>
    private IElementCollection AddToCacheAndReturn(string nameSpace, string name, bool isCaseSensitive, IElementCollection searchResults) {
      if (IsProjectReference)
        return searchResults;
      Dictionary<string, IElementCollection> caseResult = null;
      if (isCaseSensitive) {
        caseResult = CaseSensitiveExtensionMethodSearchResuts;
      } else {
        caseResult = CaseInsensitiveExtensionMethodSearchResuts;
      }
      string key = GetKey(nameSpace, name);
      if (!caseResult.ContainsKey(key)) {
        caseResult.Add(key, searchResults);
      }
      return searchResults;
    }

    /// <summary>
    /// Order: cached result, then the model's search, then a search with the alias prefix stripped.
    /// Only a non-empty first result is cached at once; otherwise the final outcome, possibly null,
    /// is cached under the original namespace.
    /// </summary>
    public IElementCollection FindExtensionMethods(string nameSpace, string name, bool isCaseSensitive) {
      AssemblyModelBase model = this.AssemblyModel;
      if (model == null)
        return null;

      bool containsInCache = false;
      IElementCollection results = GetExtensionMethodsFromCache(nameSpace, name, isCaseSensitive, out containsInCache);
      if (containsInCache)
        return results;

      results = model.FindExtensionMethods(nameSpace, name, isCaseSensitive);
      if (results != null && results.Count > 0)
        return AddToCacheAndReturn(nameSpace, name, isCaseSensitive, results);

      string nameWithoutAlias = GetNameWithoutAlias(nameSpace);
      if (string.IsNullOrEmpty(nameWithoutAlias))
        return AddToCacheAndReturn(nameSpace, name, isCaseSensitive, null);

      return AddToCacheAndReturn(nameSpace, name, isCaseSensitive, model.FindExtensionMethods(nameWithoutAlias, name, isCaseSensitive));
    }

    /// <summary>
    /// Nothing happens for references without a model, which includes project references.
    /// </summary>
    public virtual void InvalidateAssembly() {
      AssemblyModelBase model = this.AssemblyModel;
      if (model == null)
        return;
      model.Invalidate();
    }

    /// <summary>
    /// Dropping the parsed list makes the next Aliases read reparse the new string.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void SetAliasesString(string aliasesString) {
      _AliasesString = aliasesString;
      _Aliases = null;
    }

    #endregion

    #region IAssemblyReference

    #region Properties

    private AssemblyReferenceManager AssemblyManager {
      get { return AssemblyReferenceManager.Instance; }
    }

    internal bool FromVS {
      get { return _FromVS; }
    }

    public virtual prjReferenceType Type {
      get { return this._Type; }
    }

    public virtual bool StrongName {
      get { return this._StrongName; }
    }

    public virtual string Version {
      get { return this._Version; }
    }

    public virtual int RevisionNumber {
      get { return this._RevisionNumber; }
    }

    public virtual string PublicKeyToken {
      get { return this._PublicKeyToken; }
    }

    public virtual int MinorVersion {
      get { return this._MinorVersion; }
    }

    public virtual int MajorVersion {
      get { return this._MajorVersion; }
    }

    public virtual string Identity {
      get { return this._Identity; }
    }

    public virtual string Description {
      get { return this._Description; }
    }

    /// <summary>
    /// The referenced file as a local path (see PathUtils.GetLocalPath).
    /// </summary>
    public virtual string LocaPath {
      get { return DevExpress.ZenmeRix.IO.PathUtils.GetLocalPath(FilePath); }
    }

    public virtual string Culture {
      get { return this._Culture; }
    }

    public virtual bool CopyLocal {
      get { return this._CopyLocal; }
    }

    public virtual int BuildNumber {
      get { return this._BuildNumber; }
    }

    #endregion

    #endregion


    public override LanguageElementType ElementType {
      get { return LanguageElementType.AssemblyReference; }
    }

    #region Data Fields
    private prjReferenceType _Type;
    private bool _StrongName;
    private string _Version;
    private int _RevisionNumber;
    private string _PublicKeyToken;
    private int _MinorVersion;
    private int _MajorVersion;
    private string _Identity;
    private string _Description;
    private string _Culture;
    private bool _CopyLocal;
    private int _BuildNumber;
    private string _FullName;
    private bool _IsBroken;
    private bool _FromVS;
    private string _SourceProjectFullName;

    private AssemblyModelBase _AssemblyModel;
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual AssemblyModelBase AssemblyModel {
      get {
        if (IsProjectReference) return null;
        if (this._AssemblyModel != null) return this._AssemblyModel;
        lock (this) {
          if (this._AssemblyModel == null)
            this._AssemblyModel = AssemblyManager.CreateAssemblyModel(this);
          return this._AssemblyModel;
        }
      }
    }
    
    private ProjectElement _SourceProject;
    #endregion

    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual bool HasFullName {
      get { return _FullName != null && _FullName.Length > 0; }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual string FullName {
      get { return this._FullName; }
      set {
        if (this._FullName == value) return;
        this._FullName = value;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual bool IsBroken {
      get { return this._IsBroken; }
      set { this._IsBroken = value; }
    }

    public virtual string SourceProjectFullName {
      get { return this._SourceProjectFullName; }
    }

    /// <summary>
    /// Clears the cached project only when it is the same instance as proj.
    /// </summary>
    internal void ClearSourceProject(ProjectElement proj) {
      if (proj == null)
        return;
      if (_SourceProject != null && _SourceProject == proj) {
        _SourceProject = null;
      }
    }

    /// <summary>
    /// When nothing is cached, resolves against the active solution of the source model service and
    /// caches a hit.
    /// </summary>
    public ProjectElement SourceProject {
      get {
        if (this._SourceProject != null) return this._SourceProject;
        ISourceModelService sms = ParserServices.SourceModelService;
        SolutionElement solution = sms.ActiveSolution;
        return GetSourceProject(solution);
      }
    }

    /// <summary>
    /// True exactly when SourceProjectFullName is non-empty; such references get no assembly model
    /// and no extension-method cache.
    /// </summary>
    public virtual bool IsProjectReference {
      get { return this._SourceProjectFullName != null && _SourceProjectFullName.Length > 0; }
    }

    /// <summary>
    /// Splits on commas, dropping empty entries before trimming, so "a, ,b" yields "a", "", "b"; a
    /// null string gives null.
    /// </summary>
    private List<string> GetAliases(string aliasesString) {
      if (aliasesString == null)
        return null;
      List<string> items = new List<string>();
      StringSplitOptions splitOptions = StringSplitOptions.RemoveEmptyEntries;
      string[] words = aliasesString.Split(new char[] { ',' }, splitOptions);
      foreach (string item in words) {
        items.Add(item.Trim());
      }
      return items;
    }

    private string _AliasesString;
    private List<string> _Aliases;
    /// <summary>
    /// Parsed on first read under lock(this). A null aliases string keeps the list null, so every
    /// read reparses and returns null.
    /// </summary>
    public virtual IEnumerable<string> Aliases {
      get {
        if (_Aliases != null)
          return _Aliases;
        lock (this) {
          _Aliases = GetAliases(_AliasesString);
          return _Aliases;
        }
      }
    }

    private Dictionary<string, IElementCollection> _CaseSensitiveExtensionMethodSearchResuts;
    private Dictionary<string, IElementCollection> _CaseInsensitiveExtensionMethodSearchResuts;

    #region ICloneable Members

    /// <summary>
    /// Builds a blank instance and copies this one's data into it with CloneDataFrom.
    /// </summary>
    public override BaseElement Clone(ElementCloneOptions options) {
      AssemblyReference clone = new AssemblyReference();
      clone.CloneDataFrom(this, options);
      return clone;
    }

    #endregion
  }
}
