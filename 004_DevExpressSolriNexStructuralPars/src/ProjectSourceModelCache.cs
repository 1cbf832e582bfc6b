/*
 * Keeps a per-project table of lightweight symbols built from every source file: code files,
 * ASP.NET and Razor pages, XAML, CSS, HTML, and generated code for XSD, RESX and WSDL files.
 * BuildProjectSymbols is the entry point for one file. It first tries the on-disk cache through
 * SourceCacheManager; otherwise it parses the file, collects its declarations with GetSymbols,
 * converts them, and merges them by full name through AddSymbol into ProjectSymbols, RootElements
 * and FileTables. Stale files are queued by InvalidateProjectSymbols and rebuilt by
 * SyncProjectSymbols, which first removes the file's share of every merged symbol. Most state
 * changes run under a lock on the instance.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.IO;
using System.Reflection;

using DevExpress.SolriNex.Diagnostics;

using DevExpress.SolriNex.Common.Collections;

using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.MetaData;

using DevExpress.ZenmeRix.Parser;
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.SolriNex.StructuralParser {
  /// <summary>
  /// Derives from SourceFile so the cache object itself can be the parent of the project's default
  /// symbols (SetSourceModelParent passes this). It also answers snapshot, extension-method and
  /// full-name queries over the merged tree and the referenced assemblies.
  /// </summary>
  public class ProjectSourceModelCache : SourceFile, IRemovableDataHolder, IProjectSourceModelCache, ICanRestoreFromGeneratedSymbols {
    /// <summary>
    /// Separator between full-name segments. Its first character is what LastIndexOf searches for
    /// when qualified names are split into namespace and class parts.
    /// </summary>
    private const string STR_NameSeparator = ".";
    /// <summary>
    /// Joins a full name and a role suffix, so a prototype whose full name is N.Foo is stored under
    /// N.Foo!Prototype and never shares a key with a type N.Foo.
    /// </summary>
    private const string STR_RoleSeparator = "!";
    /// <summary>
    /// Used as a replacement extension in DesignerFileIsPresent: Path.ChangeExtension turns
    /// Data.xsd into Data.Designer, and any project file whose path starts with that counts.
    /// </summary>
    private const string STR_Designer = "Designer";
    private const string STR_Prototype = "Prototype";
    /// <summary>
    /// Compared with exact string equality to the attribute's Name in
    /// ProcessInternalVisibleToAttribute.
    /// </summary>
    private const string STR_InternalVisibleTo = "InternalsVisibleTo";
    /// <summary>
    /// Compared with exact string equality to the attribute's Name in
    /// ProcessXmlnsDefinitionAttribute.
    /// </summary>
    private const string STR_XmlnsDefinition = "XmlnsDefinition";

    /// <summary>
    /// Prefix of the synthetic class name given to an ASP.NET page that has neither a code-behind
    /// file nor a codefile attribute; it is prepended to the file's Name.
    /// </summary>
    internal const string STR_FakeAspTypePrefix = "ASP.";

    /// <summary>
    /// Created lazily by Converter and cleaned at the start and end of every per-file
    /// BuildProjectSymbols, so its caches never span two files.
    /// </summary>
    private LiteConverter _Converter;
    /// <summary>
    /// Full-name keyed table of every lightweight type and namespace; prototypes carry the role
    /// suffix. AddSymbol, FindCommonParent, the qualified-location helpers and extension-method
    /// lookup all read it.
    /// </summary>
    private HybridObjectStorage _ProjectSymbols;
    /// <summary>
    /// Maps a file proxy to the FileReferencesCache holding that file's converted top-level
    /// elements; snapshot lookups search these before the shared root elements.
    /// </summary>
    private Hashtable _FileTables;
    /// <summary>
    /// Queue of stale file proxies, used as a set (key and value are the same proxy).
    /// SyncProjectSymbols drains it; BuildProjectSymbols(file, true) skips files still queued here.
    /// </summary>
    private Hashtable _InvalidatedFiles;
    /// <summary>
    /// Per-file FriendAssemblies collected from InternalsVisibleTo attributes, keyed by proxy.
    /// Every write here also resets _FriendAssemblyNamesCache so FriendAssemblyNames flattens
    /// again.
    /// </summary>
    private Hashtable _FriendAssemblyNamesList;
    /// <summary>
    /// Flattened names from all files, rebuilt on demand by FriendAssemblyNames and set to null
    /// when any file's entry changes.
    /// </summary>
    private string[] _FriendAssemblyNamesCache;
    /// <summary>
    /// Per-file XmlNamespaces collected from XmlnsDefinition attributes, keyed by proxy. Its
    /// writers also reset _XmlNamespacesCache.
    /// </summary>
    private Hashtable _XmlNamespacesList;
    /// <summary>
    /// Merged view of _XmlNamespacesList built by GetXmlNamespaces; set to null whenever a file's
    /// entry is replaced.
    /// </summary>
    private XmlNamespaces _XmlNamespacesCache;
    /// <summary>
    /// CSS rules collected from every file by AddToProjectSymbols, removed per file by
    /// RemoveCssStyles.
    /// </summary>
    private CssStyleCollection _CssStylesCache;
    /// <summary>
    /// Lower-cased paths of style sheets outside the project that were already parsed, so each is
    /// parsed at most once until ClearProjectSymbols drops the list.
    /// </summary>
    private StringCollection _OutSideStyleSheets;
    /// <summary>
    /// Macro-call names mapped to the files that call them; filled by AddMacros, trimmed by
    /// RemoveFilePathsForMacroCalls and persisted through the cache manager.
    /// </summary>
    private DefinesNames _MacroCallsFilePaths;

    /// <summary>
    /// Top-level elements for which FindCommonParent found no existing ancestor and no root
    /// namespace applied; their parent is the project itself.
    /// </summary>
    private LiteElementCollection _RootElements;
    private AssemblyReferenceCollection _Assemblies;

    /// <summary>
    /// Case sensitivity passed to every FileReferencesCache and used for the AspBaseClasses table.
    /// </summary>
    private bool _IsCaseSensitive;
    /// <summary>
    /// Set in the finally block of the whole-project BuildProjectSymbols, so even a failed build is
    /// not retried until ClearProjectSymbols resets it.
    /// </summary>
    private bool _ProjectSymbolsBuilt;
    private ExtensionMethodsCache _ExtensionsCache;

    private bool _KeepStrings;
    /// <summary>
    /// True while the disk cache entry of the file being cleared is still current;
    /// RemoveFromCacheManager and RemoveFileFromDiscCache do nothing then.
    /// ClearProjectSymbols(file) sets it from IsActualCacheVersion and restores true at its end.
    /// </summary>
    private bool _FileVersionIsActual;

    private static bool _UseSeparateMembersStorage;
    private bool _KeepMethods = true;

    private TypeMembersManager _MembersManager;
    private SourceCacheManager _CacheManager;

    /// <summary>
    /// Synthetic ASP.NET and Razor page classes by full name, recorded only when ProjectSymbols had
    /// no entry of that name. A real symbol arriving later under the same name takes over the table
    /// entry and removes the name from here.
    /// </summary>
    private Hashtable _AspBaseClasses;

    /// <summary>
    /// Created on first access through WebConfigInfo and reset to null when a web.config file is
    /// rebuilt, so it is read again after edits.
    /// </summary>
    private WebConfigInfo _WebConfigInfo;

    /// <summary>
    /// Per-file TagPrefixInfoDictionary built from Register directives, keyed by proxy; read by
    /// GetAspxNamespaces and GetTagPrefixSrcFile and written to the disk cache.
    /// </summary>
    private Hashtable _TagPrefixHash;

    /// <summary>
    /// Yielded first by GetAspxNamespaces for any non-empty tag prefix, ahead of file and
    /// web.config registrations.
    /// </summary>
    private NamespaceInfo _AspxDefaultNamespace = new NamespaceInfo("System.Web.UI.WebControls", "System.Web");

    /// <summary>
    /// Set once by AddAssemblyReference to the first reference named mscorlib, compared
    /// case-insensitively.
    /// </summary>
    private AssemblyReference _CoreAssembly;

    /// <summary>
    /// Nesting depth of DisableSymbolsSync calls; SyncProjectSymbols returns at once while it is
    /// above zero. Guarded by _InvalidationIsDisabledLockObj, not by the instance lock.
    /// </summary>
    private int _InvalidationIsDisabledCounter;
    private object _InvalidationIsDisabledLockObj = new object();

    /// <summary>
    /// Static, so one value is shared by every cache instance. TryLoadFileSymbols sets it while
    /// merging cached symbols, which makes AddExistingSymbol skip copying members.
    /// </summary>
    private static bool _LoadMembersOnDemand;
    private static MembersReleaseCriteria releaseCriteria;

    /// <summary>
    /// Takes case sensitivity from the project's language.
    /// </summary>
    public ProjectSourceModelCache(ProjectElement project) : this(project, project.IsCaseSensitiveLanguage) {
    }

    /// <summary>
    /// Allocates only the tables that must exist from the start; the rest are created on first use
    /// by their properties and set back to null by ClearProjectSymbols.
    /// </summary>
    public ProjectSourceModelCache(ProjectElement project, bool caseSensitive) {
      AssignProject(project);
      _IsCaseSensitive = caseSensitive;
      _ExtensionsCache = new ExtensionMethodsCache();
      _XmlNamespacesList = new Hashtable();
      _FriendAssemblyNamesList = new Hashtable();
      _TagPrefixHash = new Hashtable();
    }

    /// <summary>
    /// Diagnostic trace of a symbol merge, written to the MyLog1 disk log and flushed after each
    /// line.
    /// </summary>
    private void LogSymbolAdding(IElement element, bool addNew) {
      ISourceFile file = element.FirstFile;
      String message = String.Empty;
      String aType = "new";
      if(!addNew)
        aType = "existing";
      message = String.Format("Adding {0} element - Name = {1}, ElementType = {2}, ChildrenCount = {3}", aType, element.Name, element.ElementType.ToString(), element.Children.Count.ToString());
      DevExpress.SolriNex.Diagnostics.DiskLogManager.SendLine("MyLog1", message);
      DevExpress.SolriNex.Diagnostics.DiskLogManager.Flush("MyLog1");
    }

    /// <summary>
    /// Diagnostic trace of how many files an element spans, flushed to the MyLog1 log at once.
    /// </summary>
    private void LogLocationCount(IElement element) {
      ISourceFile file = element.FirstFile;
      String message = String.Empty;
      message = String.Format("element - Name = {0}, FileCount = {1}", element.Name, element.Files.Count.ToString());
      DevExpress.SolriNex.Diagnostics.DiskLogManager.SendLine("MyLog1", message);
      DevExpress.SolriNex.Diagnostics.DiskLogManager.Flush("MyLog1");
    }

    /// <summary>
    /// Diagnostic trace of a file step, flushed to the MyLog1 log at once.
    /// </summary>
    private void LogFileProcessing(ISourceFile file, String action) {
      DevExpress.SolriNex.Diagnostics.DiskLogManager.SendLine("MyLog1", String.Format("Processing {0}, {1}", ((IElement)file).Name, action));
      DevExpress.SolriNex.Diagnostics.DiskLogManager.Flush("MyLog1");
    }

    /// <summary>
    /// Asks the project for its default symbols, reparents them to this cache object so their
    /// parent chain ends here, and merges them like parsed symbols. A non-ProjectElement project or
    /// a null result adds nothing.
    /// </summary>
    private void EmitDefaultProjectSymbols() {
      ProjectElement project = this.Project as ProjectElement;
      if (project == null)
        return;
      LanguageElementCollection symbols = project.GetDefaultProjectSymbols();
      if (symbols != null) {
        SetSourceModelParent(symbols);
        IElementCollection liteSymbols = new IElementCollection();
        liteSymbols.AddRange(symbols);
        AddToProjectSymbols(liteSymbols);
      }
    }

    /// <summary>
    /// Empty or null collections are left untouched.
    /// </summary>
    private void SetParent(LanguageElementCollection symbols, LanguageElement parent) {
      if (symbols == null || symbols.Count == 0)
        return;
      foreach (LanguageElement element in symbols) {
        element.SetParent(parent);
      }
    }

    private void SetSourceModelParent(LanguageElementCollection symbols) {
      SetParent(symbols, this);
    }

    /// <summary>
    /// Namespaces are requested from the converter rather than converted, so they follow a
    /// different path from every other element kind; null input gives null.
    /// </summary>
    private LiteElement ConvertToLiteElement(LanguageElement element) {
      if (element == null)
        return null;
      if (ElementFilters.IsNamespace(element))
        return Converter.RequestNamespace(element as Namespace) as LiteElement;

      return Converter.ConvertElement(element) as LiteElement;
    }

    /// <summary>
    /// Walks down the first-child chain of a newly converted element while each level has children
    /// and its name already exists in ProjectSymbols. It returns the deepest existing match and
    /// puts in child the first level that was not matched. Example: new tree N1 &gt; N2 &gt; C,
    /// with N1 and N1.N2 already stored: N1 matches, then N2 matches, and C has no children, so the
    /// result is the stored N1.N2 and child is C. An element with no children yields null at once.
    /// </summary>
    private LiteElement FindCommonParent(LiteElement element, bool addRootNamespace, out LiteElement child) {
      child = element;
      if (element == null)
        return null;
      LiteElement result = null;
      LiteElement candidate = element;
      while (true) {
        IElementCollection children = candidate.Children;
        if (children == null || children.Count == 0)
          break;
        String candidateFullName = GetSymbolFullName(candidate, addRootNamespace);
        if (candidateFullName == null)
          break;
        Object old = ProjectSymbols[candidateFullName];
        if (old == null)
          break;
        result = old as LiteElement;
        // Each matched namespace level gets the new declaration's location, because that level is
        // dropped and only the unmatched child is attached.
        if (LiteModelUtils.IsNamespace(candidate))
          AddLocation(result, candidate);
        // Only the first child is followed; other children of a matched level take no part here.
        candidate = children[0] as LiteElement;
      }
      child = candidate;
      // The unmatched subtree is detached from the temporary tree so it can be attached under the
      // stored element.
      child.SetParent(null);
      return result;
    }

    /// <summary>
    /// The element argument is only checked for null; the target is what gets attached.
    /// </summary>
    private void AddElement(IElement element, LiteElement target, LiteElement parent) {
      if (element == null || target == null || parent == null)
        return;
      parent.AddChild(target);
    }

    /// <summary>
    /// Copies the target's first file and ranges to each of its ancestors, not to the parent
    /// argument itself.
    /// </summary>
    private void AddLocations(LiteElement parent, LiteElement target) {
      if (parent == null || target == null)
        return;
      TextRange range = TextRange.Empty;
      if (target.Ranges != null && target.Ranges.Count > 0)
        range = target.FirstRange;
      SourceFile file = target.FirstFile as SourceFile;
      TextRange nameRange = target.FirstNameRange;
      AddLocationToParents(target, file, range, nameRange);
    }

    /// <summary>
    /// Records the target's first file, range and name range as one more location of the parent.
    /// </summary>
    private void AddLocation(LiteElement parent, LiteElement target) {
      if (parent == null || target == null)
        return;
      TextRange range = TextRange.Empty;
      if (target.Ranges != null && target.Ranges.Count > 0)
        range = target.FirstRange;
      SourceFile file = target.FirstFile as SourceFile;
      TextRange nameRange = target.FirstNameRange;
      parent.AddLocation(file, range, nameRange);
    }

    /// <summary>
    /// Attaches the element under the stored root namespace and adds the element's file to every
    /// ancestor with empty ranges. Nothing happens when the project has no root namespace or it is
    /// not in ProjectSymbols yet.
    /// </summary>
    private void AddToRootNamespace(LiteElement element) {
      if (element == null)
        return;
      String rootNamespace = GetRootNamespaceName(this.Project as IElement);
      if (rootNamespace == null || rootNamespace.Length == 0)
        return;
      LiteElement root = ProjectSymbols[rootNamespace] as LiteElement;
      if (root != null) {
        root.AddChild(element);
        SourceFile file = element.FirstFile as SourceFile;
        if (file != null)
          AddLocationToParents(element, file, TextRange.Empty, TextRange.Empty);
      }
    }

    /// <summary>
    /// With no stored ancestor, the element goes under the root namespace when asked and one
    /// exists; otherwise it becomes a top-level element parented to the project. With a stored
    /// ancestor, only the unmatched subtree is attached below it.
    /// </summary>
    private void AddToRootElements(LiteElement element, bool addRootNamespace) {
      if (element == null)
        return;
      LiteElement child = null;
      LiteElement parent = FindCommonParent(element, addRootNamespace, out child);
      if (parent == null || child == null) {
        String rootNamespace = GetRootNamespaceName(this.Project as IElement);
        if (addRootNamespace && rootNamespace != null && rootNamespace.Length > 0) {
          AddToRootNamespace(element);
          return;
        }
        element.SetParent(this.Project as ProjectElement);
        RootElements.Add(element);
      } else
        AddElement(element, child, parent);
    }

    /// <summary>
    /// Detaches first so the element's parent no longer points at the project once it leaves the
    /// root list.
    /// </summary>
    private void RemoveFromRootElements(LiteElement element) {
      if (element == null)
        return;
      element.SetParent(null);
      RootElements.Remove(element);
    }

    /// <summary>
    /// Only types and namespaces, including those reached through a TemplateModifier, go into the
    /// symbol table.
    /// </summary>
    private bool IsProjectSymbol(IElement element) {
      if (IsTypeOrNamespaceSymbol(element))
        return true;
      return false;
    }

    /// <summary>
    /// When the element fails the predicate and is a TemplateModifier, its first node is tested
    /// instead, so a declaration held as the modifier's first node still qualifies.
    /// </summary>
    private bool CheckSymbol(IElement element, Predicate<IElement> predicate) {
      if (predicate(element))
        return true;
      TemplateModifier modifier = element as TemplateModifier;
      if (modifier != null && modifier.NodeCount > 0) {
        IElement modifierNode = modifier.Nodes[0] as IElement;
        return predicate(modifierNode);
      }
      return false;
    }

    private bool IsTypeOrNamespaceSymbol(IElement element) {
      return CheckSymbol(element, ElementFilters.IsTypeOrNamespace);
    }

    private bool IsTypeSymbol(IElement element) {
      return CheckSymbol(element, ElementFilters.IsType);
    }

    private bool IsMemberSymbol(IElement element) {
      return CheckSymbol(element, ElementFilters.IsMember);
    }

    /// <summary>
    /// Registers the element and, recursively, all its type and namespace descendants. A name
    /// already present is left alone unless it belongs to a synthetic page class in AspBaseClasses;
    /// then the real element replaces it and the synthetic entry is dropped. Children are visited
    /// even when their parent's name was already taken.
    /// </summary>
    private void AddSymbolToHashtable(LiteElement element, bool addRootNamespace) {
      if (element == null)
        return;
      if (!IsProjectSymbol(element))
        return;
      String fullName = GetSymbolFullName(element, addRootNamespace);
      if (fullName == null)
        return;
      if (!ProjectSymbols.Contains(fullName))
        ProjectSymbols.Add(fullName, element);
      else if (AspBaseClasses.Contains(fullName)) {
        ProjectSymbols[fullName] = element;
        AspBaseClasses.Remove(fullName);
      }
      IElementCollection children = element.Children;
      int count = children.Count;
      for (int i = 0; i < count; i++) {
        LiteElement child = children[i] as LiteElement;
        if (child != null)
          AddSymbolToHashtable(child, addRootNamespace);
      }
    }

    /// <summary>
    /// True for names that contain '.' or '!', such as a namespace declared as A.B; these need
    /// locations spread over each segment.
    /// </summary>
    private bool ElementHasComplexName(IElement element) {
      return element != null &&
             element.Name != null &&
             (element.Name.IndexOf(STR_NameSeparator) >= 0 ||
             element.Name.IndexOf(STR_RoleSeparator) >= 0);
    }

    /// <summary>
    /// Adds the location to every ancestor, even when an ancestor already lists the file.
    /// </summary>
    private void AddLocationToParents(LiteElement element, SourceFile file, TextRange range, TextRange nameRange) {
      AddLocationToParents(element, file, range, nameRange, false);
    }

    /// <summary>
    /// Starts at the element's parent, so the element itself is not updated. With unique set, an
    /// ancestor that already lists the file (names compared case-insensitively) is skipped, and
    /// file must then be non-null.
    /// </summary>
    private void AddLocationToParents(LiteElement element, SourceFile file, TextRange range, TextRange nameRange, bool unique) {
      if (element == null) return;
      LiteElement parent = element.Parent as LiteElement;
      while (parent != null) {
        if (!unique)
          parent.AddLocation(file, range, nameRange);
        else {
          if (!FilesAreContain(parent.Files, file.Name))
            parent.AddLocation(file, range, nameRange);
        }
        parent = parent.Parent as LiteElement;
      }
    }

    /// <summary>
    /// Applies MergeChildren to each direct child; the child list is read again after MergeChildren
    /// may have removed duplicates.
    /// </summary>
    private void MergeElementChildren(LiteElement element, bool addRootNamespace) {
      IElementCollection children = element.Children;
      int count = children.Count;

      for (int i = 0; i < count; i++)
        MergeChildren(children[i] as LiteElement, addRootNamespace);
    }

    /// <summary>
    /// Within one new tree, merges sibling types or namespaces that share a full name, such as two
    /// blocks of namespace A in one file. The later sibling's children move into the first, the
    /// later one is removed, and its location and abstract or sealed flags are copied. The first
    /// sibling of each name is registered with the members manager, then each child is merged the
    /// same way.
    /// </summary>
    private void MergeChildren(LiteElement element, bool addRootNamespace) {
      if (element == null || !IsTypeOrNamespaceSymbol(element))
        return;
      // Default Hashtable comparer, so sibling names are matched case-sensitively whatever the
      // language.
      Hashtable hash = new Hashtable();
      IElementCollection children = element.Children;
      int count = children.Count;
      for (int i = 0; i < count; i++) {
        LiteElement child = children[i] as LiteElement;
        if (IsTypeOrNamespaceSymbol(child)) {
          String childName = GetSymbolFullName(child, addRootNamespace);
          LiteElement sibling = hash[childName] as LiteElement;
          if (sibling != null) {
            IElementCollection newChildren = child.Children;
            int newCount = newChildren.Count;
            for (int j = 0; j < newCount; j++)
              sibling.AddChild(newChildren[j] as LiteElement);
            element.ReplaceChild(child, null);
            TextRange range = TextRange.Empty;
            if (child.Ranges != null && child.Ranges.Count > 0)
              range = child.FirstRange;
            SourceFile file = child.FirstFile as SourceFile;
            TextRange nameRange = child.FirstNameRange;
            sibling.AddLocation(file, range, nameRange);
            AddTypeModifiers(sibling as LiteTypeElement, child as ITypeElement);
            continue;
          }
          hash.Add(childName, child);
          RegisterInTypeManagerIfNeeded(child);
        }
      }
      MergeElementChildren(element, addRootNamespace);
    }

    /// <summary>
    /// Misc projects are skipped. Only a cached-member type that has no manager yet is added, with
    /// a priority stamped from the current UTC ticks, and a LiteTypeElement also gets a reference
    /// to the manager.
    /// </summary>
    private void RegisterInTypeManagerIfNeeded(IElement type) {
      ProjectElement project = this.Project as ProjectElement;
      if (project == null)
        return;
      if (project.IsMiscProject)
        return;
      ICachedMemberType cachedType = type as ICachedMemberType;
      if (cachedType == null)
        return;
      if (cachedType.MembersManager != null)
        return;
      MembersManager.Add(cachedType, new MembersAccessPriority(DateTime.UtcNow.Ticks));
      LiteTypeElement liteType = type as LiteTypeElement;
      if (liteType != null)
        liteType.RegisterManager(MembersManager);
    }

    /// <summary>
    /// Converts a parsed element if it is not already lightweight, registers it with the members
    /// manager, merges its duplicate children before attaching, then attaches it and records its
    /// names. The names are recorded with addRootNamespace false, so each key is the element's own
    /// FullName.
    /// </summary>
    private void AddNewSymbol(LiteElement parent, IElement element, bool addRootNamespace) {
      LiteElement liteElement = element as LiteElement;
      if (liteElement == null)
        liteElement = ConvertToLiteElement(element as LanguageElement);
      if (liteElement == null)
        return;
      RegisterInTypeManagerIfNeeded(liteElement);
      MergeChildren(liteElement, addRootNamespace);
      if (parent == null)
        AddToRootElements(liteElement, addRootNamespace);
      else
        AddElement(element, liteElement, parent);
      AddSymbolToHashtable(liteElement, false);
    }

    /// <summary>
    /// Copies member-level nodes of a parsed element into the stored one. Nested types are skipped
    /// when the target is a type or namespace, because AddExistingSymbol merges them by full name
    /// afterwards.
    /// </summary>
    private void AddSymbolMembers(LiteElement liteElement, LanguageElement element) {
      if (liteElement == null || element == null)
        return;
      int count = element.NodeCount;
      for (int i = 0; i < count; i++) {
        Object node = element.Nodes[i];
        if (IsMemberSymbol(node as IElement)) {
          if (IsTypeOrNamespaceSymbol(liteElement) && IsTypeSymbol(node as IElement))
            continue;
          LiteElement member = ConvertToLiteElement(node as LanguageElement);
          if (member != null)
            liteElement.AddChild(member);
        }
      }
    }

    /// <summary>
    /// Same as the parsed-element form but reads type.Members, reusing members that are already
    /// lightweight instead of converting them.
    /// </summary>
    private void AddSymbolMembers(LiteElement liteElement, ITypeElement type) {
      if (liteElement == null || type == null)
        return;
      int count = type.Members.Count;
      for (int i = 0; i < count; i++) {
        IElement element = type.Members[i];
        if (IsMemberSymbol(element)) {
          if (IsTypeOrNamespaceSymbol(liteElement) && IsTypeSymbol(element))
            continue;
          LiteElement member = element as LiteElement;
          if (member == null)
            member = ConvertToLiteElement(element as LanguageElement);
          if (member != null)
            liteElement.AddChild(member);
        }
      }
    }

    /// <summary>
    /// Namespace form: copies member-level children and leaves nested types to the later full-name
    /// merge.
    /// </summary>
    private void AddSymbolMembers(LiteElement liteElement, INamespaceElement namespaceElement) {
      if (liteElement == null || namespaceElement == null)
        return;
      int count = namespaceElement.Children.Count;
      for (int i = 0; i < count; i++) {
        IElement element = namespaceElement.Children[i];
        if (IsMemberSymbol(element)) {
          if (IsTypeOrNamespaceSymbol(liteElement) && IsTypeSymbol(element))
            continue;
          LiteElement member = element as LiteElement;
          if (member == null)
            member = ConvertToLiteElement(element as LanguageElement);
          if (member != null)
            liteElement.AddChild(member);
        }
      }
    }

    /// <summary>
    /// Adds each namespace reference found among the namespace's direct children to the stored
    /// namespace's globals, converting it when needed.
    /// </summary>
    private void AddNamespaceReferences(LiteNamespaceElement liteElement, INamespaceElement element) {
      if (liteElement == null || element == null)
        return;
      int count = element.Children.Count;
      for (int i = 0; i < count; i++) {
        IElement namespaceReference = element.Children[i] as INamespaceReference;
        if (namespaceReference != null) {
          LiteElement reference = namespaceReference as LiteElement;
          if (reference == null)
            reference = ConvertToLiteElement(namespaceReference as LanguageElement);
          if (reference != null)
            liteElement.AddGlobal(reference);
        }
      }
    }

    /// <summary>
    /// Merges each child type or namespace of a parsed element through AddSymbol, so nested
    /// declarations are matched by full name rather than position.
    /// </summary>
    private void AddLanguageElementChildrenSymbols(LiteElement liteElement, LanguageElement element) {
      int count = element.NodeCount;
      for (int i = 0; i < count; i++) {
        Object node = element.Nodes[i];
        LanguageElement child = node as LanguageElement;
        if (child != null && IsProjectSymbol(child))
          AddSymbol(liteElement, child);
      }
    }

    /// <summary>
    /// Same as the parsed-element form for elements that are not LanguageElements, using
    /// AllChildren.
    /// </summary>
    private void AddElementChildrenSymbols(LiteElement liteElement, IElement element) {
      foreach (IElement childElement in element.AllChildren) {
        if (IsProjectSymbol(childElement))
          AddSymbol(liteElement, childElement);
      }
    }

    /// <summary>
    /// Records the element's first ranges on the stored element against the file proxy. A
    /// LiteSolidElement gets no location from a fake file.
    /// </summary>
    private void AddLocation(LiteElement lite, IElement element) {
      if (lite == null || element == null)
        return;
      SourceFile file = SourceModelUtils.GetSourceFileProxy(element);
      if (lite is LiteSolidElement && file != null && file.IsFakeNode)
        return;
      lite.AddLocation(file, element.FirstRange, element.FirstNameRange);
    }

    /// <summary>
    /// Case sensitivity comes from the global language service, not from this cache's own setting.
    /// </summary>
    private bool ShortNamesAreEqual(LiteElement lite, LanguageElement element) {
      if (lite == null || element == null)
        return false;
      return string.Compare(lite.Name, element.Name, !ParserServices.LanguageService.IsCaseSensitive) == 0;
    }

    /// <summary>
    /// Compares full names without the root namespace, case-insensitively unless the language
    /// service is case-sensitive.
    /// </summary>
    private bool NamesAreEqual(IElement lite, IElement element) {
      if (lite == null || element == null)
        return false;
      return string.Compare(GetSymbolFullName(lite, false), GetSymbolFullName(element, false), !ParserServices.LanguageService.IsCaseSensitive) == 0;
    }

    /// <summary>
    /// Linear search of the secondary ancestors by full name; outputs the match so the caller can
    /// add a location instead of a duplicate.
    /// </summary>
    private bool ContainsSecondaryAncestor(LiteTypeElement liteType, ITypeReferenceExpression ancestor, out LiteTypeReferenceExpression secondaryAncestor) {
      secondaryAncestor = null;
      if (liteType == null || ancestor == null)
        return false;
      int count = liteType.SecondaryAncestors != null ? liteType.SecondaryAncestors.Count : 0;
      for (int i = 0; i < count; i++) {
        LiteTypeReferenceExpression liteTypeReference = liteType.SecondaryAncestors[i] as LiteTypeReferenceExpression;
        if (liteTypeReference != null && NamesAreEqual(liteTypeReference, ancestor)) {
          secondaryAncestor = liteTypeReference;
          return true;
        }
      }
      return false;
    }

    /// <summary>
    /// Flags are only ever switched on, so one abstract or sealed partial part makes the merged
    /// type abstract or sealed.
    /// </summary>
    private void AddTypeModifiers(LiteTypeElement liteType, ITypeElement type) {
      if (liteType == null || type == null)
        return;
      if (type.IsAbstract)
        liteType.IsAbstract = true;
      if (type.IsSealed)
        liteType.IsSealed = true;
    }

    /// <summary>
    /// Matches type parameters by position and only when both sides have the same count; each pair
    /// gets the new location and the new part's constraints.
    /// </summary>
    private void AddTypeParameters(LiteTypeElement liteType, ITypeElement type) {
      if (liteType == null || type == null)
        return;
      
      int liteTypeParameterCount = type.TypeParameters != null ? type.TypeParameters.Count : 0;
      int otherTypeParameterCount = liteType.TypeParameters != null ? liteType.TypeParameters.Count : 0;
      if(liteTypeParameterCount != otherTypeParameterCount)
        return;

      for(int i = 0; i < liteTypeParameterCount; i++) {
        ITypeParameter otherTypeParameter = type.TypeParameters[i];
        LiteTypeParameterElement liteTypeParameter = liteType.TypeParameters[i] as LiteTypeParameterElement;
        AddLocation(liteTypeParameter, otherTypeParameter);
        liteType.AddParameterConstraints(otherTypeParameter);
      }
    }

    /// <summary>
    /// The first part that names a base type sets the primary ancestor. Once one is set, ancestors
    /// from later parts go through AddSecondaryAncestor, which checks only the secondary list for
    /// duplicates.
    /// </summary>
    private void AddPrimaryTypeAncestor(LiteTypeElement liteType, ITypeElement type) {
      if (liteType == null || type == null)
        return;
      if (type.PrimaryAncestor == null)
        return;
      LiteTypeReferenceExpression ancestor = type.PrimaryAncestor as LiteTypeReferenceExpression;
      if (ancestor == null)
        ancestor = ConvertToLiteElement(type.PrimaryAncestor as LanguageElement) as LiteTypeReferenceExpression;
      if (ancestor != null && liteType.PrimaryAncestor == null)
        liteType.SetPrimaryAncestor(ancestor);
      else
        AddSecondaryAncestor(ancestor, liteType);
    }

    /// <summary>
    /// An ancestor already listed by name only gains the new location; otherwise it is converted if
    /// needed and appended.
    /// </summary>
    private void AddSecondaryAncestor(ITypeReferenceExpression ancestorElement, LiteTypeElement liteType) {
      LiteTypeReferenceExpression liteTypeReference = null;
      if (ContainsSecondaryAncestor(liteType, ancestorElement, out liteTypeReference)) {
        AddLocation(liteTypeReference, ancestorElement);
        return;
      }
      liteTypeReference = ancestorElement as LiteTypeReferenceExpression;
      if (liteTypeReference == null)
        liteTypeReference = ConvertToLiteElement(ancestorElement as LanguageElement) as LiteTypeReferenceExpression;
      if (liteTypeReference != null)
        liteType.AddSecondaryAncestor(liteTypeReference);
    }

    /// <summary>
    /// Each non-null secondary ancestor of the new part is merged one by one.
    /// </summary>
    private void AddSecondaryTypeAncestors(LiteTypeElement liteType, ITypeElement type) {
      if (liteType == null || type == null)
        return;
      if (type.SecondaryAncestors == null)
        return;
      int count = type.SecondaryAncestors != null ? type.SecondaryAncestors.Count : 0;
      if (count == 0)
        return;
      for (int i = 0; i < count; i++) {
        ITypeReferenceExpression ancestor = type.SecondaryAncestors[i];
        if (ancestor != null)
          AddSecondaryAncestor(ancestor, liteType);
      }
    }

    /// <summary>
    /// Primary first, so that a type with no primary ancestor yet takes the new part's primary
    /// before secondaries are merged.
    /// </summary>
    private void AddTypeAncestors(LiteTypeElement liteType, ITypeElement type) {
      if (liteType == null || type == null)
        return;
      AddPrimaryTypeAncestor(liteType, type);
      AddSecondaryTypeAncestors(liteType, type);
    }

    /// <summary>
    /// Linear search of the stored member's attributes by full name; outputs the match for location
    /// merging.
    /// </summary>
    private bool ContainsAttribute(LiteMemberElement member, IAttributeElement attr, out LiteAttributeElement liteAttr) {
      liteAttr = null;
      if (member == null || member.Attributes == null)
        return false;
      IAttributeElementCollection attributes = member.Attributes;
      int count = attributes.Count;
      for (int i = 0; i < count; i++) {
        LiteAttributeElement liteAttribute = attributes[i] as LiteAttributeElement;
        if (liteAttribute != null && NamesAreEqual(liteAttribute, attr)) {
          liteAttr = liteAttribute;
          return true;
        }
      }
      return false;
    }

    /// <summary>
    /// A repeated attribute only gains a location; a new one is converted if needed and appended.
    /// </summary>
    private void AddAttribute(LiteMemberElement member, IAttributeElement attr) {
      if (member == null || attr == null)
        return;
      LiteAttributeElement liteAttr = null;
      if (ContainsAttribute(member, attr, out liteAttr)) {
        AddLocation(liteAttr, attr);
        return;
      }
      liteAttr = attr as LiteAttributeElement;
      if (liteAttr == null)
        liteAttr = ConvertToLiteElement(attr as LanguageElement) as LiteAttributeElement;
      if (liteAttr != null)
        member.AddAttribute(liteAttr);
    }

    /// <summary>
    /// Does nothing unless the stored element is a LiteMemberElement and the new part has
    /// attributes.
    /// </summary>
    private void AddAttributes(LiteElement liteElement, ITypeElement type) {
      LiteMemberElement liteMember = liteElement as LiteMemberElement;
      if (liteMember == null || type == null || type.Attributes.Count == 0)
        return;
      int count = type.Attributes.Count;
      for (int i = 0; i < count; i++)
        AddAttribute(liteMember, type.Attributes[i]);
    }

    /// <summary>
    /// Orders visibilities from narrowest to widest so two parts can be compared. Local and private
    /// share weight 0, and Unspecified and unknown values get -1.
    /// </summary>
    private int GetVisibilityWeight(MemberVisibility visibility) {
      switch(visibility) {
        case MemberVisibility.Unspecified:
          return -1;
        case MemberVisibility.LocalMember:
        case MemberVisibility.PrivateMember:
          return 0;
        case MemberVisibility.PrivateProtectedMember:
          return 1;
        case MemberVisibility.InternalProtectedMember:
          return 2;
        case MemberVisibility.ProtectedMember:
          return 3;
        case MemberVisibility.InternalMember:
          return 4;
        case MemberVisibility.PublicMember:
          return 5;
        case MemberVisibility.PublishedMember:
          return 6;
      }
      return -1;
    }

    /// <summary>
    /// Inverse of GetVisibilityWeight; weight 0 maps back to LocalMember, so a private result comes
    /// back as LocalMember.
    /// </summary>
    private MemberVisibility GetVisibilityFromWeight(int weight) {
      switch (weight) {
        case -1:
          return MemberVisibility.Unspecified;
        case 0:
          return MemberVisibility.LocalMember;
        case 1:
          return MemberVisibility.PrivateProtectedMember;
        case 2:
          return MemberVisibility.InternalProtectedMember;
        case 3:
          return MemberVisibility.ProtectedMember;
        case 4:
          return MemberVisibility.InternalMember;
        case 5:
          return MemberVisibility.PublicMember;
        case 6:
          return MemberVisibility.PublishedMember;
      }
      return MemberVisibility.Unspecified;
    }

    /// <summary>
    /// Equal weights return the first argument unchanged. Example: Private (0) and Internal (4)
    /// give 4, which is InternalMember; Private and Unspecified (-1) give 0, which is LocalMember.
    /// </summary>
    private MemberVisibility GetMaxVisibility(MemberVisibility first, MemberVisibility second) {
      int firstWeight = GetVisibilityWeight(first);
      int secondWeight = GetVisibilityWeight(second);
      if (firstWeight == secondWeight)
        return first;
      int maxWeight = Math.Max(firstWeight, secondWeight);
      return GetVisibilityFromWeight(maxWeight);
    }

    /// <summary>
    /// The merged type takes the widest visibility seen across its parts, e.g. one internal part
    /// and one public part give public.
    /// </summary>
    private void CorrectVisibilityIfNeeded(LiteElement liteElement, ITypeElement type) {
      LiteTypeElement lType = liteElement as LiteTypeElement;
      if (lType == null || type == null)
        return;
      if (lType.Visibility == type.Visibility)
        return;
      lType.Visibility = GetMaxVisibility(lType.Visibility, type.Visibility);
    }

    /// <summary>
    /// Gives each segment of a qualified namespace declaration its own name range, working from the
    /// last segment leftward. Example: namespace A.B whose name range ends at offset 14: A.B gives
    /// index 1 and start 14 - 2 + 1 = 13, so B gets 13–14; then the end moves to 12 and A gets
    /// 11–12. It stops at the first prefix missing from ProjectSymbols or after the leftmost
    /// segment.
    /// </summary>
    private void AddQualifiedNamespaceLocations(IElement element, bool addRootNamespace, SourceFile lFile) {
      String fullName = GetSymbolFullName(element, addRootNamespace);
      fullName = SourceModelUtils.ReplaceAccessOperators(fullName);
      SourceRange range =  (SourceRange)element.FirstNameRange;
      SourcePoint end = range.End;
      SourcePoint start = SourcePoint.Empty;
      while (fullName != null) {
        LiteNamespaceElement existingNameSpace = ProjectSymbols[fullName] as LiteNamespaceElement;
        if (existingNameSpace == null)
          return;
        int index = fullName.LastIndexOf(STR_NameSeparator[0]);
        if (index < 0)
          start = new SourcePoint(end.Line, end.Offset - fullName.Length);
        else
          start = new SourcePoint(end.Line, end.Offset - (fullName.Length - index) + 1);

        range = new SourceRange(start, end);
        existingNameSpace.AddLocation(lFile, element.FirstRange, range);
        if (index < 0)
          return;
        fullName = fullName.Substring(0, index);
        // Steps back over the separator character so the next segment ends just before it.
        end = new SourcePoint(start.Line, start.Offset - 1);
      }
    }
    /// <summary>
    /// Same segment walk as for namespaces, but the innermost element is skipped when it is a type,
    /// because AddExistingSymbol adds the type's own location right after this call.
    /// </summary>
    private void AddQualifiedTypeLocations(IElement element, bool addRootNamespace, SourceFile fileNode) {
      String fullName = GetSymbolFullName(element, addRootNamespace);
      fullName = SourceModelUtils.ReplaceAccessOperators(fullName);
      SourceRange range = (SourceRange)element.FirstNameRange;
      SourcePoint end = range.End;
      SourcePoint start = SourcePoint.Empty;
      bool firstCheck = true;
      while (fullName != null) {
        LiteElement existingElement = ProjectSymbols[fullName] as LiteElement;
        if (existingElement == null)
          return;
        int index = fullName.LastIndexOf(STR_NameSeparator[0]);
        if (index < 0)
          start = new SourcePoint(end.Line, end.Offset - fullName.Length);
        else
          start = new SourcePoint(end.Line, end.Offset - (fullName.Length - index) + 1);
        range = new SourceRange(start, end);
        bool needToAdd = firstCheck && IsTypeSymbol(existingElement);
        if(!needToAdd)
          existingElement.AddLocation(fileNode, element.FirstRange, range);
        if (index < 0)
          return;
        fullName = fullName.Substring(0, index);
        end = new SourcePoint(start.Line, start.Offset - 1);
        firstCheck = false;
      }
    }

    /// <summary>
    /// Merges a new declaration into a stored symbol of the same full name. Locations are added
    /// only when they differ from the stored ones. Types then merge attributes, ancestors, type
    /// parameters, modifiers, members and visibility; namespaces merge references and members.
    /// Nested types and namespaces are always merged after that, by full name.
    /// </summary>
    private void AddExistingSymbol(LiteElement liteElement, IElement element, bool addRootNamespace) {
      if (!LiteModelUtils.LocationsAreEqual(liteElement, element)) {
        SourceFile file = SourceModelUtils.GetSourceFileProxy(element);
        // A qualified namespace declaration such as A.B is placed on every stored segment rather
        // than on one element.
        if (ElementFilters.IsNamespace(element)&& ElementHasComplexName(element)) {
          AddQualifiedNamespaceLocations(element, addRootNamespace, file);
        } else if (IsTypeSymbol(element) && ElementHasComplexName(element)) {
          AddQualifiedTypeLocations(element, addRootNamespace, file);
          liteElement.AddLocation(file, element.FirstRange, element.FirstNameRange);
        } else  {
          liteElement.AddLocation(file, element.FirstRange, element.FirstNameRange);
        }
        if (IsTypeSymbol(element)) {
          ITypeElement type = element as ITypeElement;
          ICachedMemberType cachedLiteType = liteElement as ICachedMemberType;
          LiteTypeElement liteType = liteElement as LiteTypeElement;
          AddAttributes(liteElement, type);
          AddTypeAncestors(liteType, type);
          AddTypeParameters(liteType, type);
          AddTypeModifiers(liteType, type);
          // Members are not copied while cached symbols are loaded with LoadMembersOnDemand set,
          // or when the stored type has already released its members.
          if (!LoadMembersOnDemand)
            if (cachedLiteType == null || !cachedLiteType.MembersAreReleased)
              AddSymbolMembers(liteElement, type);
          CorrectVisibilityIfNeeded(liteElement, type);
        }
        if (ElementFilters.IsNamespace(element)) {
          INamespaceElement namespaceElement = element as INamespaceElement;
          AddNamespaceReferences(liteElement as LiteNamespaceElement, namespaceElement);
          AddSymbolMembers(liteElement, namespaceElement);
        }
      }
      if (element == null)
        return;
      LanguageElement languageElement = element as LanguageElement;
      // Parsed elements are walked through their nodes, lightweight ones through AllChildren.
      if (languageElement != null)
        AddLanguageElementChildrenSymbols(liteElement, languageElement);
      else
        AddElementChildrenSymbols(liteElement, element);
      // If the new part has already released its members but the stored type has not, the stored
      // type releases its members too.
      ReleasePartialTypeMembersIfNeeded(liteElement as ICachedMemberType, element as ICachedMemberType);
    }

    /// <summary>
    /// Both arguments must be cached-member types; otherwise nothing happens.
    /// </summary>
    private void ReleasePartialTypeMembersIfNeeded(ICachedMemberType storedPartialType, ICachedMemberType newPartialTypePart) {
      if (storedPartialType == null || newPartialTypePart == null)
        return;
      if (!storedPartialType.MembersAreReleased && newPartialTypePart.MembersAreReleased)
        storedPartialType.ReleaseMembers();
    }

    /// <summary>
    /// Example: N.Foo with role Prototype gives N.Foo!Prototype.
    /// </summary>
    private String GetSymbolFullName(String fullName, String role) {
      return fullName + STR_RoleSeparator + role;
    }

    private String GetFullName(String first, String second) {
      return first + STR_NameSeparator + second;
    }

    /// <summary>
    /// Only prototypes get a role; every other element gets an empty role, which leaves its key
    /// unchanged.
    /// </summary>
    private String GetSymbolRole(IElement element) {
      if (element == null)
        return String.Empty;
      if (element.ElementType == LanguageElementType.Prototype)
        return STR_Prototype;
      return String.Empty;
    }

    private String GetSymbolFullName(IElement element) {
      return GetSymbolFullName(element, true);
    }

    /// <summary>
    /// Returns null for a missing or empty FullName. The root namespace is prepended only to
    /// lightweight elements. Example: root App and lightweight FullName Models.User give
    /// App.Models.User, and a prototype of it gives App.Models.User!Prototype.
    /// </summary>
    private String GetSymbolFullName(IElement element, bool addRootNamespace) {
      if (element == null)
        return null;
      String fullName = element.FullName;
      if (fullName == null || fullName.Length == 0)
        return null;
      if (addRootNamespace && element is LiteElement)
        fullName = AddRootNamespace(fullName);
      String role = GetSymbolRole(element);
      if (role != null && role.Length > 0)
        return GetSymbolFullName(fullName, role);
      return fullName;
    }
    /// <summary>
    /// Null when the element has no ProjectElement or the project does not support a root
    /// namespace.
    /// </summary>
    private static String GetRootNamespaceName(IElement element) {
      if (element == null)
        return null;
      ProjectElement project = element.Project as ProjectElement;
      if (project == null)
        return null;
      if (!project.SupportsRootNamespace)
        return null;
      return project.RootNamespace;
    }

    /// <summary>
    /// Empty input returns an empty string; with no root namespace the name is returned unchanged,
    /// otherwise root and name are joined with a dot.
    /// </summary>
    public String AddRootNamespace(String name) {
      if (name == null || name.Length == 0)
        return string.Empty;
      String rootName = GetRootNamespaceName(this.Project as IElement);
      if (rootName == null || rootName.Length == 0)
        return name;
      return GetFullName(rootName, name);
    }

    private void AddSymbol(LiteElement parent, IElement element) {
      AddSymbol(parent, element, true);
    }

    /// <summary>
    /// Looks up the key and either adds a new symbol tree or merges into the stored one. With
    /// addRootNamespace set, the file is then recorded once on the root namespace and its
    /// ancestors.
    /// </summary>
    private void AddSymbol(LiteElement parent, IElement element, bool addRootNamespace) {
      String fullName = GetSymbolFullName(element, addRootNamespace);
      if (fullName == null || fullName.Length == 0)
        return;
      Object liteElement = ProjectSymbols[fullName];
      if (liteElement == null)
        AddNewSymbol(parent, element, addRootNamespace);
      else
        AddExistingSymbol(liteElement as LiteElement, element, addRootNamespace);
      if (addRootNamespace)
        AddLocationToRootNamespace(element);
    }

    /// <summary>
    /// The root namespace and each ancestor gain the file only once (file names compared
    /// case-insensitively), with empty ranges, since the root namespace has no text in the file.
    /// </summary>
    private void AddLocationToRootNamespace(IElement element) {
      if (element == null)
        return;
      String rootNamespace = GetRootNamespaceName(this.Project as IElement);
      if (rootNamespace == null || rootNamespace.Length == 0)
        return;
      LiteElement root = ProjectSymbols[rootNamespace] as LiteElement;
      if (root == null)
        return;
      SourceFile file = element.FirstFile as SourceFile;
      file = SourceModelUtils.GetSourceFileProxy(file);
      if (file == null)
        return;
      if (!FilesAreContain(root.Files, file.Name))
        root.AddLocation(file, TextRange.Empty, TextRange.Empty);
      AddLocationToParents(root, file, TextRange.Empty, TextRange.Empty, true);
    }

    /// <summary>
    /// Only elements that belong to a project and are types or namespaces become symbols, while CSS
    /// rules are collected whether or not a project is set.
    /// </summary>
    private void AddToProjectSymbols(IElementCollection symbols) {
      if (symbols == null)
        return;
      int count = symbols.Count;
      for (int i = 0; i < count; i++) {
        IElement element = symbols[i];
        if (element != null) {
          if (element.Project != null)
            if (IsTypeOrNamespaceSymbol(element))
              AddSymbol(null, element);
          if (element is ICssStyleRule)
            CssStyles.Add((ICssStyleRule)element);
        }
      }
    }

    /// <summary>
    /// Replaces any previous entry for the proxy. Markup and generated-code files pass their
    /// converted symbols to the cache; code files use the overload that takes only the parsed file.
    /// </summary>
    private void AddToFileReferencesCache(SourceFile proxy, SourceFile parsedFile, IElementCollection symbols, bool addAsRoot) {
      if (proxy == null)
        return;
      Object file = FileTables[proxy];
      if (file != null)
        FileTables.Remove(proxy);
      FileReferencesCache cache = null;
      if (addAsRoot)
        cache = FileReferencesCache.Create(proxy, parsedFile, symbols, IsCaseSensitive, KeepStrings);
      else
        cache = FileReferencesCache.Create(proxy, parsedFile, IsCaseSensitive, KeepStrings);

      FileTables.Add(proxy, cache);
    }

    /// <summary>
    /// Applies RemoveChild for the file to each child.
    /// </summary>
    private void RemoveChildren(LiteElement symbol, SourceFile proxy) {
      if (symbol == null || proxy == null)
        return;
      IElementCollection children = symbol.Children;
      if (children == null)
        return;
      int count = children.Count;
      for (int i = 0; i < count; i++)
        RemoveChild(children[i] as LiteElement, proxy);
    }

    /// <summary>
    /// GetFileIndex compares names case-sensitively, unlike FilesAreContain.
    /// </summary>
    private bool IsContainedIn(LiteElement symbol, SourceFile proxy) {
      if (symbol == null || proxy == null)
        return false;
      ISourceFileCollection files = symbol.Files;
      int fileIndex = GetFileIndex(files, proxy);
      return fileIndex >= 0;
    }

    /// <summary>
    /// Files and Ranges are read as parallel lists; an index past the end gives TextRange.Empty.
    /// </summary>
    private TextRange GetSymbolRange(LiteElement symbol, int index) {
      if (symbol == null || symbol.Ranges == null || symbol.Ranges.Count <= index)
        return TextRange.Empty;
      else
        return symbol.Ranges[index];
    }

    /// <summary>
    /// Only reads type.Members; whatever the getter does happens before the caller removes the
    /// location.
    /// </summary>
    private void LoadMembersIfNeeded(LiteElement symbol) {
      LiteTypeElement type = symbol as LiteTypeElement;
      if (type == null)
        return;
      IMemberElementCollection members = type.Members;
    }

    /// <summary>
    /// Removes this file's first location from the symbol. A LiteSolidElement is then detached at
    /// once; other elements are detached when no files remain, or otherwise their children are
    /// processed for the same file. The disk cache entry for the removed range is dropped last.
    /// </summary>
    private void RemoveChild(LiteElement symbol, SourceFile proxy) {
      if (!IsContainedIn(symbol, proxy))
        return;

      ISourceFileCollection files = symbol.Files;
      int fileIndex = GetFileIndex(files, proxy);
      if (fileIndex != -1)
        LoadMembersIfNeeded(symbol);
      TextRange symbolRange = GetSymbolRange(symbol, fileIndex);
      symbol.RemoveLocationAt(fileIndex);
      if (symbol is LiteSolidElement)
        RemoveFromParent(symbol);
      else {
        files = symbol.Files;
        if (files == null || files.Count == 0)
          RemoveFromParent(symbol);
        else
          RemoveChildren(symbol, proxy);
      }
      RemoveFromCacheManager(symbol, proxy, symbolRange);
    }

    /// <summary>
    /// A parent that is the project means a root element, so the root list is updated; any other
    /// parent must allow child replacement to drop the symbol.
    /// </summary>
    private void RemoveFromParent(LiteElement symbol) {
      IElement parent = symbol.Parent;
      if (parent == null)
        return;
      if (parent != this.Project) {
        IElementModifier parentModifier = parent as IElementModifier;
        if (parentModifier != null)
          parentModifier.ReplaceChild(symbol, null);
      } else
        RemoveFromRootElements(symbol);
      symbol.SetParent(null);
    }

    private void RemoveCssStyles(SourceFile file) {
      CssStyles.Remove(file);
    }

    /// <summary>
    /// Under a lock on the symbol, removes every location the symbol has in the file, since one
    /// symbol can list the same file more than once, and then processes its children. Returns true
    /// only when the symbol is left with no files, after detaching it; the caller then drops its
    /// key.
    /// </summary>
    private bool RemoveSymbol(SourceFile proxy, object key, LiteElement symbol) {
      if (proxy == null || key == null || symbol == null)
        return false;
      List<TextRange> rangesToRemove = new List<TextRange>();
      ISourceFileCollection files;
      int fileIndex;
      lock (symbol) {
        files = symbol.Files;
        fileIndex = GetFileIndex(files, proxy);
        while (fileIndex >= 0) {
          TextRange symbolRange = GetSymbolRange(symbol, fileIndex);
          if (symbolRange != TextRange.Empty) 
            rangesToRemove.Add(symbolRange); 
          RemoveFromCacheManager(symbol, proxy, symbolRange);
          symbol.RemoveLocationAt(fileIndex);
          files = symbol.Files;
          fileIndex = GetFileIndex(files, proxy);
        }
        RemoveChildren(symbol, proxy);
        files = symbol.Files;
        if (files == null || files.Count == 0) {
          RemoveFromParent(symbol);
          return true;
        }
      }
      return false;
    }

    /// <summary>
    /// Skipped while the disk entry is still current, so an unchanged cached file keeps its entry.
    /// </summary>
    private void RemoveFileFromDiscCache(SourceFile proxy) {
      if (CacheManager == null)
        return;
      if (_FileVersionIsActual)
        return;
      CacheManager.RemoveFileEntryFromCache(proxy);
    }

    /// <summary>
    /// Skipped while the disk entry is current, so removing in-memory locations leaves the cached
    /// symbol data alone.
    /// </summary>
    private void RemoveFromCacheManager(LiteElement symbol, SourceFile proxy, TextRange range) {
      if (CacheManager == null)
        return;
      if (_FileVersionIsActual)
        return;
      CacheManager.RemoveSymbol(symbol, proxy, range);
    }

    /// <summary>
    /// False when there is no cache manager, such as in a misc project.
    /// </summary>
    private bool IsActualCacheVersion(SourceFile proxy) {
      if (CacheManager == null)
        return false;
      return CacheManager.CanLoadFromCache(proxy);
    }

    /// <summary>
    /// Keeps _CacheManager in place and only asks it to release unused data, either at once or when
    /// its own time check allows.
    /// </summary>
    private void RemoveCacheManager(bool skipTimeCheck) {
      if (_CacheManager == null)
        return;
      long currentTicks = DateTime.UtcNow.Ticks;
      if (skipTimeCheck || _CacheManager.CanReleaseData(currentTicks, null))
        _CacheManager.ReleaseUnusedData(null);
    }

    /// <summary>
    /// Resolves each name through the shared manager; the result keeps the order of the names.
    /// </summary>
    private StringCollection GetAssemblyPaths(StringCollection names) {
      StringCollection paths = new StringCollection();
      for (int i = 0; i < names.Count; i++)
        paths.Add(AssemblyReferenceManager.Instance.GetAssemblyPath(names[i]));
      return paths;
    }

    private IAssemblyModel GetAssemblyModel(IElement element) {
      if (element == null)
        return null;
      return element.AssemblyModel;
    }

    /// <summary>
    /// True only for files whose project is a ProjectElement marked as a web site.
    /// </summary>
    private bool IsInsideWebSite(SourceFile file) {
      if (file == null)
        return false;
      ProjectElement project = file.Project as ProjectElement;
      if (project == null)
        return false;
      return project.IsWebSite;
    }

    private bool IsAspxFile(SourceFile file) {
      return SourceModelUtils.IsAspxFile(file);
    }

    /// <summary>
    /// A substring check, so Default.aspx.cs and Default.aspx.designer.cs both count.
    /// </summary>
    private bool IsAspxCodeBehind(SourceFile file) {
      if (file == null)
        return false;
      String name = file.Name;
      return name != null && name.Contains(".aspx.");
    }

    private bool IsXamlFile(SourceFile file) {
      return CheckExtension(file, ".xaml");
    }

    private bool IsCssFile(SourceFile file) {
      return CheckExtension(file, ".css");
    }

    private bool IsHtmlFile(SourceFile file) {
      return CheckExtension(file, ".html") || CheckExtension(file, ".htm");
    }

    /// <summary>
    /// Compares only the last extension and ignores case, so site.CSS matches .css.
    /// </summary>
    private bool CheckExtension(SourceFile file, String testExt) {
      if (file == null || file.Name == null)
        return false;
      String fileName = file.Name;
      String ext = Path.GetExtension(fileName);
      if (ext == null || ext.Length == 0)
        return false;
      if (String.Compare(ext, testExt, true) == 0)
        return true;
      return false;
    }

    /// <summary>
    /// The file's Code tree holds the page's inline code blocks.
    /// </summary>
    private LanguageElement GetAspNuggetsTree(SourceFile file) {
      if (file == null)
        return null;
      return file.Code;
    }

    /// <summary>
    /// Follows the ChildSelector chain, so a compound selector matches if any part has the type.
    /// </summary>
    private bool ContainsSelectorWithSpecificType(ICssSelector selector, CssSelectorType selectorType) {
      if (selector == null)
        return false;
      if (selector.SelectorType == selectorType)
        return true;
      return ContainsSelectorWithSpecificType(selector.ChildSelector, selectorType);
    }

    /// <summary>
    /// Hash selectors are #id selectors.
    /// </summary>
    private bool ContainsHashSelector(ICssStyleRule styleRule) {
      return ContainsSelectorWithSpecificType(styleRule, CssSelectorType.Hash);
    }

    private bool ContainsClassSelector(ICssStyleRule styleRule) {
      return ContainsSelectorWithSpecificType(styleRule, CssSelectorType.Class);
    }

    /// <summary>
    /// True when any selector of the rule has the type anywhere in its chain.
    /// </summary>
    private bool ContainsSelectorWithSpecificType(ICssStyleRule styleRule, CssSelectorType selectorType) {
      if (styleRule == null)
        return false;
      ICssSelectorCollection selectors = styleRule.Selectors;
      if (selectors == null)
        return false;
      foreach (ICssSelector selector in selectors) {
        if (ContainsSelectorWithSpecificType(selector, selectorType))
          return true;
      }
      return false;
    }

    /// <summary>
    /// Keeps only rules with a class or id selector somewhere in the chain; e.g. div p is dropped,
    /// while div .menu and #main are kept.
    /// </summary>
    private IElementCollection GetCssSymbols(SourceFile file) {
      if (file == null)
        return null;
      IElementCollection result = new IElementCollection();
      ElementEnumerable rules = new ElementEnumerable(file, LanguageElementType.CssStyleRule, true);
      if (rules == null)
        return result;
      foreach (IElement styleElement in rules) {
        ICssStyleRule styleRule = styleElement as ICssStyleRule;
        if (styleRule != null) {
          if (ContainsClassSelector(styleRule) || ContainsHashSelector(styleRule))
            result.Add(styleRule);
        }
      }
      return result;
    }

    /// <summary>
    /// Combines the file's qualifying CSS rules with every HTML element carrying a class or id
    /// attribute.
    /// </summary>
    private IElementCollection GetHtmlSymbols(SourceFile file) {
      if (file == null)
        return null;
      IElementCollection result = new IElementCollection();
      IElementCollection symbols = GetCssSymbols(file);
      if (symbols != null)
        result.AddRange(symbols);
      IElementCollection htmlElements = GetHtmlElementsWithCssClassOrIdAttribute(file);
      if (htmlElements != null)
        result.AddRange(htmlElements);
      return result;
    }

    /// <summary>
    /// Collects inherits and namespace expressions from directives, the nodes of script blocks, the
    /// HTML and CSS symbols, and finally the synthetic page class with its server-control fields.
    /// </summary>
    private IElementCollection GetAspxSymbols(SourceFile file) {
      if (file == null)
        return null;
      IElementCollection result = new IElementCollection();
      LanguageElementCollection directives = GetAspxDirectiveReferences(file);
      if (directives != null)
        result.AddRange(directives);
      ElementTypeFilter scriptFilter = new ElementTypeFilter(typeof(HtmlScriptDefinition));
      ElementEnumerable scripts = new ElementEnumerable(file, scriptFilter, true);
      foreach(LanguageElement scriptElement in scripts) {
        if(scriptElement is HtmlScriptDefinition)
          result.AddRange(((HtmlScriptDefinition)scriptElement).Nodes);
      }
      IElementCollection htmlSymbols = GetHtmlSymbols(file);
      if (htmlSymbols != null)
        result.AddRange(htmlSymbols);
      LanguageElement nuggetsTree = GetAspNuggetsTree(file);

      // The inline code tree is passed in so it can be placed under the synthetic page class.
      LanguageElementCollection controlDeclarations = GetServerControls(file, nuggetsTree);
      if (controlDeclarations != null && controlDeclarations.Count > 0)
        result.AddRange(controlDeclarations);
      return result;
    }

    /// <summary>
    /// The qualifier is the prefix the file binds to the XAML namespace, used to build names such
    /// as x:Class and x:Name.
    /// </summary>
    private IElementCollection GetXamlSymbols(SourceFile file) {
      if (file == null)
        return null;
      IElementCollection result = new IElementCollection();
      String nameQualifier = SourceModelUtils.GetXamlNamesQualifier(file);
      LanguageElementCollection controlDeclarations = GetXamlControls(file, nameQualifier);
      if (controlDeclarations != null && controlDeclarations.Count > 0)
        result.AddRange(controlDeclarations);
      return result;
    }

    /// <summary>
    /// Builds the partial class named by x:Class and adds one or two fields per empty or content
    /// element. The result holds the top namespace when one was created, otherwise the class; with
    /// no x:Class the result is null.
    /// </summary>
    private LanguageElementCollection GetXamlControls(SourceFile file, string nameQualifier) {
      if (file == null)
        return null;
      LanguageElementCollection result = new LanguageElementCollection();
      Namespace newNamespace;
      Class baseClass = GetXamlBaseClass(file, nameQualifier, out newNamespace);
      if (baseClass == null)
        return null;
      LanguageElementType[] elementTypes = new LanguageElementType[] { LanguageElementType.HtmlEmptyElement, LanguageElementType.HtmlPreservingElement};
      ElementEnumerable nodes = new ElementEnumerable(file, elementTypes, true);
      foreach (HtmlElement node in nodes) {
        LanguageElementCollection declarations = GetXamlControlDeclarations(node, nameQualifier);
        if (declarations != null) {
          if (baseClass != null)
            baseClass.AddNodes(declarations);
          else {
            foreach (LanguageElement element in declarations) {
              element.SetParent(file);
              result.Add(element);
            }
          }
        }
      }
      if (newNamespace != null)
        result.Add(newNamespace);
      else if (baseClass != null)
        result.Add(baseClass);
      return result;
    }

    /// <summary>
    /// Puts a clone of the inline code tree, an unnamed field referencing Page_Load, and one field
    /// per server control into the synthetic page class. Without a class these go straight into the
    /// result, with the original code tree rather than a clone. The result also gets the top
    /// namespace when one was created, otherwise the class.
    /// </summary>
    private LanguageElementCollection GetServerControls(SourceFile file, LanguageElement nuggetsTree) {
      if (file == null)
        return null;
      LanguageElementCollection result = new LanguageElementCollection();
      IElementFilter filter = new ServerControlFilter();
      ElementEnumerable nodes = new ElementEnumerable(file, filter, true);
      Namespace newNamespace;
      Class baseClass = GetAspxPageBaseClass(file, out newNamespace);
      if (nuggetsTree != null) {
        if (baseClass != null) {
          LanguageElement clonedNuggetsTree = nuggetsTree.Clone() as LanguageElement;
          if (clonedNuggetsTree != null)
            baseClass.AddNode(clonedNuggetsTree);
        } else
          result.Add(nuggetsTree);
      }
      LanguageElement initializeElement = GetAspxFieldWithPageLoadReference(file);
      if (baseClass != null)
        baseClass.AddNode(initializeElement);
      else
        result.Add(initializeElement);
      foreach (HtmlElement node in nodes) {
        LanguageElement declaration = GetAspxServerControlDeclaration(node);
        if (declaration != null) {
          if (baseClass != null) 
            baseClass.AddNode(declaration);
          else
            result.Add(declaration);
        }
      }
      if (newNamespace != null)
        result.Add(newNamespace);
      else if (baseClass != null)
        result.Add(baseClass);
      return result;
    }

    /// <summary>
    /// Reads a user-control registration such as TagPrefix="uc" TagName="Menu" Src="~/Menu.ascx";
    /// missing attributes or values give null. Attribute lookups use lower-case keys.
    /// </summary>
    private TagPrefixInfo GetSrcTagPrefix(RegisterDirective directive) {
      if (directive == null)
        return null;
      HtmlAttribute prefixAttr = directive.Attributes["tagprefix"];
      if (prefixAttr == null)
        return null;
      HtmlAttribute nameAttr = directive.Attributes["tagname"];
      if (nameAttr == null || nameAttr.Value == null)
        return null;
      HtmlAttribute sourceAttr = directive.Attributes["src"];
      if (sourceAttr == null || sourceAttr.Value == null)
        return null;
      return new TagPrefixInfo() { Name = prefixAttr.Value, TagName = nameAttr.Value, Src = sourceAttr.Value };
    }

    /// <summary>
    /// Reads a namespace registration; tagprefix and namespace are required and assembly is
    /// optional.
    /// </summary>
    private TagPrefixInfo GetNamespaceTagPrefix(RegisterDirective directive) {
      if (directive == null)
        return null;
      HtmlAttribute prefixAttr = directive.Attributes["tagprefix"];
      if (prefixAttr == null)
        return null;
      HtmlAttribute namespaceAttr = directive.Attributes["namespace"];
      if (namespaceAttr == null || namespaceAttr.Value == null)
        return null;
      TagPrefixInfo result = new TagPrefixInfo();
      result.Name = prefixAttr.Value;
      result.Namespace = namespaceAttr.Value;
      HtmlAttribute assemblyAttr = directive.Attributes["assembly"];
      if (assemblyAttr != null)
        result.Assembly = assemblyAttr.Value;
      return result;
    }

    /// <summary>
    /// The src form is tried first, so a directive with both src and namespace is recorded as a
    /// user control.
    /// </summary>
    private TagPrefixInfoDictionary GetTagPrefixes(SourceFile file) {
      if (file == null)
        return null;
      TagPrefixInfoDictionary result = new TagPrefixInfoDictionary();
      ElementEnumerable directives = new ElementEnumerable(file, LanguageElementType.RegisterDirective);
      foreach (RegisterDirective directive in directives) {
        HtmlAttribute prefixAttr = directive.Attributes["tagprefix"];
        if (prefixAttr != null && prefixAttr.Value != null) {
          TagPrefixInfo info = GetSrcTagPrefix(directive);
          if (info == null)
            info = GetNamespaceTagPrefix(directive);
          if (info != null)
            result.AddTagPrefix(info);
        }
      }
      return result;
    }

    /// <summary>
    /// Maps each tag prefix to the namespace of its first Register directive; later directives with
    /// the same prefix are ignored.
    /// </summary>
    public Hashtable GetAspxTagPrefixHash(SourceFile file) {
      if (file == null)
        return null;
      Hashtable result = new Hashtable();
      ElementEnumerable directives = new ElementEnumerable(file, LanguageElementType.RegisterDirective);
      foreach (RegisterDirective directive in directives) {
        HtmlAttribute prefixAttr = directive.Attributes["tagprefix"];
        if (prefixAttr != null && prefixAttr.Value != null) {
          HtmlAttribute sourceAttr = directive.Attributes["namespace"];
          if (sourceAttr != null && sourceAttr.Value != null && !result.Contains(prefixAttr.Value))
            result.Add(prefixAttr.Value, sourceAttr.Value);
        }
      }
      return result;
    }

    /// <summary>
    /// Parses the attribute value in the page's language at the value's own source position, so the
    /// resulting ranges point at the text inside the attribute.
    /// </summary>
    private Expression GetAspxAttributeExpression(SourceFile file, HtmlElement node, string attributeName) {
      if (node == null)
        return null;
      HtmlAttribute sourceAttr = node.Attributes[attributeName];
      if (sourceAttr == null)
        return null;
      String code = sourceAttr.Value;
      SourceRange codeRange = sourceAttr.ValueRange;
      String language = ParserServices.LanguageService.GetLanguageID(file.AspPageLanguage);
      Expression expression = ParserServices.LanguageService.ParseExpression(code, codeRange.Start.Line, codeRange.Start.Offset, language);
      if (expression == null)
        return null;
      expression.SetParent(file);
      return expression;
    }

    /// <summary>
    /// Same as GetAspxAttributeExpression but parses the value as a type reference.
    /// </summary>
    private Expression GetAspxAttributeTypeReferenceExpression(SourceFile file, HtmlElement node, string attributeName) {
      if (node == null)
        return null;
      HtmlAttribute sourceAttr = node.Attributes[attributeName];
      if (sourceAttr == null)
        return null;
      String code = sourceAttr.Value;
      SourceRange codeRange = sourceAttr.ValueRange;
      String language = ParserServices.LanguageService.GetLanguageID(file.AspPageLanguage);
      Expression expression = ParserServices.LanguageService.ParseTypeReferenceExpression(code, codeRange.Start.Line, codeRange.Start.Offset, language);
      if (expression == null)
        return null;
      expression.SetParent(file);
      return expression;
    }

    /// <summary>
    /// Inherits is parsed as a type reference and namespace as a general expression; absent
    /// attributes add nothing.
    /// </summary>
    private LanguageElementCollection GetAspxNodeAttributeSymbols(SourceFile file, HtmlElement page) {
      if (page == null)
        return null;
      LanguageElementCollection result = new LanguageElementCollection();
      Expression inheritsExpression = GetAspxAttributeTypeReferenceExpression(file, page, "inherits");
      if (inheritsExpression != null)
        result.Add(inheritsExpression);
      Expression namespaceExpression = GetAspxAttributeExpression(file, page, "namespace");
      if (namespaceExpression != null)
        result.Add(namespaceExpression);
      return result;
    }

    /// <summary>
    /// Gathers inherits and namespace expressions from Page, Control, Register and Master
    /// directives.
    /// </summary>
    private LanguageElementCollection GetAspxDirectiveReferences(SourceFile file) {
      if (file == null)
        return null;
      LanguageElementCollection result = new LanguageElementCollection();
      LanguageElementType[] elementTypes = new LanguageElementType[] {LanguageElementType.PageDirective, 
                                                                      LanguageElementType.ControlDirective, 
                                                                      LanguageElementType.RegisterDirective, 
                                                                      LanguageElementType.MasterDirective };
      ElementEnumerable nodes = new ElementEnumerable(file, elementTypes, true);
      foreach (HtmlElement node in nodes) {
        LanguageElementCollection symbols = GetAspxNodeAttributeSymbols(file, node);
        if (symbols != null)
          result.Add(symbols);
      }
      return result;
    }

    /// <summary>
    /// Returns the first parsable inherits value among the directives, in document order.
    /// </summary>
    private Expression GetAspInheritsTypeReferenceExpression(SourceFile file) {
      if (file == null)
        return null;
      ElementEnumerable nodes = new ElementEnumerable(file, new LanguageElementType[] {LanguageElementType.PageDirective, LanguageElementType.ControlDirective, LanguageElementType.RegisterDirective, LanguageElementType.MasterDirective }, true);
      foreach(HtmlElement node in nodes) {
        Expression expression = GetAspxAttributeTypeReferenceExpression(file, node, "inherits");
        if(expression != null)
          return expression;
      }
      return null;
    }

    /// <summary>
    /// Only Page and Control directives are searched for codefile.
    /// </summary>
    private static String GetAspCodeFileAttributeValue(SourceFile file) {
      if (file == null)
        return null;
      ElementEnumerable nodes = new ElementEnumerable(file, new LanguageElementType[] {LanguageElementType.PageDirective, LanguageElementType.ControlDirective }, true);
      foreach (HtmlElement node in nodes) {
         HtmlAttribute attr = node.Attributes["codefile"];
        if (attr != null)
          return attr.Value;
      }
      return null;
    }

    /// <summary>
    /// Adds the parent element once per matching attribute, so an element with both class and id
    /// appears twice.
    /// </summary>
    private IElementCollection GetHtmlElementsWithCssClassOrIdAttribute(SourceFile file) {
      ElementTypeFilter filter = new ElementTypeFilter(LanguageElementType.HtmlAttribute);
      ElementEnumerable attributes = new ElementEnumerable(file, filter, true);
      if (attributes == null)
        return null;
      IElementCollection result = new IElementCollection();
      foreach (LanguageElement element in attributes) {
        if (LiteModelUtils.IsCssClassHtmlAttribute(element) || LiteModelUtils.IsIdHtmlAttribute(element)) {
          HtmlElement htmlElement = element.Parent as HtmlElement;
          if (htmlElement != null)
            result.Add(htmlElement);
        }
      }
      return result;
    }

    /// <summary>
    /// True only when the page has neither a code-behind file name nor a codefile attribute.
    /// </summary>
    private static bool AspxHasNoCodeFile(SourceFile fileNode) {
      if (fileNode == null)
        return false;
      return String.IsNullOrEmpty(fileNode.CodeBehindFileName) && String.IsNullOrEmpty(GetAspCodeFileAttributeValue(fileNode));
    }

    /// <summary>
    /// Pages without code get ASP. plus the file Name. Otherwise the page's base type is used, with
    /// as many leading characters removed as the root namespace name has.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public static String GetAspxPageClassName(SourceFile fileNode) {
      if (fileNode == null)
        return String.Empty;
      if (AspxHasNoCodeFile(fileNode))
        return STR_FakeAspTypePrefix + fileNode.Name;
      String className = fileNode.AspPageBaseType;
      if (String.IsNullOrEmpty(className))
        return String.Empty;
      String rootNamespace = GetRootNamespaceName(fileNode);
      if (!String.IsNullOrEmpty(rootNamespace))
        className = className.Remove(0, rootNamespace.Length);
      return className;
    }

    /// <summary>
    /// The base class name comes from the web configuration.
    /// </summary>
    private string GetBaseRazorPageClassName(IProjectElement project) {
      if (project == null)
        return string.Empty;
      return WebConfigHelper.GetRazorPageBaseClass(project);
    }

    private TypeReferenceExpression GetRazorPageBaseClass(SourceFile fileNode) {
      String className = GetBaseRazorPageClassName(fileNode.Project);
      if (String.IsNullOrEmpty(className))
        return null;
      String inheritedTypeName = String.Empty;
      RazorInheritsDirective inheritsDirective = null;
      RazorModelDirective modelDirective = fileNode.FindChildByElementType(LanguageElementType.RazorModel) as RazorModelDirective;
      TypeReferenceExpression inheritsNode = null;
      String languageId = SourceModelUtils.GetRazorLanguage(fileNode);
      if (modelDirective != null) 
        inheritedTypeName = modelDirective.Model;
      else {
        inheritsDirective = fileNode.FindChildByElementType(LanguageElementType.RazorInherits) as RazorInheritsDirective;
        if (inheritsDirective != null) {
          inheritedTypeName = inheritsDirective.Model;
          return ParserServices.LanguageService.ParseTypeReferenceExpression(inheritedTypeName, 1, 1, languageId) as TypeReferenceExpression;
        }
      }
      inheritsNode = ParserServices.LanguageService.ParseTypeReferenceExpression(className, 1, 1, languageId) as TypeReferenceExpression;
      if (String.IsNullOrEmpty(inheritedTypeName))
        inheritedTypeName = "TModel";
      TypeReferenceExpression typeArg = ParserServices.LanguageService.ParseTypeReferenceExpression(inheritedTypeName, 1, 1, languageId) as TypeReferenceExpression;
      if (typeArg != null)
        inheritsNode.AddTypeArgument(typeArg);
      return inheritsNode;
    }

    /// <summary>
    /// Creates the synthetic page class, or returns null when there is no language service, the
    /// language lacks partial classes, or the page has a designer file. A dotted class name is
    /// split at the last dot into a namespace chain and a class. Pages without code must yield an
    /// inherits or Razor base type or no class is built. The class spans the whole file and is
    /// recorded in AspBaseClasses when its name is not yet in ProjectSymbols.
    /// </summary>
    private Class GetAspxPageBaseClass(SourceFile fileNode, out Namespace topNamespace) {
      topNamespace = null;
      if (fileNode == null)
        return null;
      if (!ParserServices.HasLanguageService)
        return null;
      if (!ParserServices.SupportsPartialClasses())
        return null;
      if (IsWebApplicationFile(fileNode))
        return null;
      String className = GetAspxPageClassName(fileNode);
      if (className == null)
        className = String.Empty;
      Namespace newNamespace = null;
      int index = className.LastIndexOf(STR_NameSeparator[0]);

      // Example: Pages.Home splits into namespace Pages and class Home; the namespace chain's top
      // is parented to the file.
      if (index >= 0) {
        String nameSpaceName = className.Substring(0, index);
        className = className.Substring(index + 1);
        LanguageElementCollection topNodes = new LanguageElementCollection();
        newNamespace = SourceModelUtils.RequestNamespace(topNodes, nameSpaceName);
        topNamespace = GetTopNamespace(newNamespace);
        topNamespace.SetParent(fileNode);
      }
      Class newClass = new Class(className);
      if(AspxHasNoCodeFile(fileNode)) {
        TypeReferenceExpression inheritsNode = null;
        if (SourceModelUtils.IsRazorFile(fileNode))
          inheritsNode = GetRazorPageBaseClass(fileNode);
        else
          inheritsNode = GetAspInheritsTypeReferenceExpression(fileNode) as TypeReferenceExpression;
        if (inheritsNode == null)
          return null;
        newClass.PrimaryAncestorType = inheritsNode;
      }
      if (newNamespace != null)
        newNamespace.AddNode(newClass);
      else
        newClass.SetParent(fileNode);
      newClass.SetRange(fileNode.Range);

      String fullName = newClass.FullName;
      if (!ProjectSymbols.ContainsKey(fullName))
        AspBaseClasses[newClass.FullName] = newClass;
      return newClass;
    }

    /// <summary>
    /// Appends .designer and then each entry of the language's semicolon-separated extension list
    /// to the file name, and needs the result to exist both on disk and in the project.
    /// </summary>
    private bool IsWebApplicationFile(SourceFile fileNode) {
      if (String.IsNullOrEmpty(fileNode.Name))
        return false;
      String language = ParserServices.LanguageService.GetLanguageID(fileNode.AspPageLanguage);
      if (String.IsNullOrEmpty(language))
        return false;
      String extensions = ParserServices.LanguageService.GetSupportedFileExtensions(language);
      if (String.IsNullOrEmpty(extensions))
        return false;
      String testFileName = fileNode.Name + ".designer";
      String[] files = extensions.Split(';');
      if(files == null || files.Length == 0)
        return false;
      for(int i = 0; i < files.Length; i++) {
        String currentFileName = testFileName + files[i];
        if(File.Exists(currentFileName) && this.Project.FindDiskFile(currentFileName) != null)
          return true;
      }
      return false;
    }

    /// <summary>
    /// The C# modifier must be exactly internal; the VB modifier Friend is compared
    /// case-insensitively.
    /// </summary>
    private bool IsNotPublicClassModifier(string classModifier) {
      if (String.IsNullOrEmpty(classModifier))
        return false;
      ParserLanguageID langID = ParserLanguage.FromString(this.Project.Language);
      if (langID == ParserLanguageID.CSharp)
        return classModifier == "internal";
      if (langID == ParserLanguageID.VB)
        return String.Compare("Friend", classModifier, true) == 0;
      return false;
    }

    /// <summary>
    /// Takes the first x:ClassModifier attribute found; without one the class counts as public.
    /// </summary>
    private bool HasNotPublicClassModifier(ElementEnumerable e, String nameQualifier) {
      if (e == null)
        return false;
      String classModifierAttrName = SourceModelUtils.GetXamlQualifiedName(@"ClassModifier", nameQualifier);
      String classModifier = String.Empty;
      foreach (HtmlAttribute attr in e) {
        if (attr.Name == classModifierAttrName) {
          classModifier = attr.Value;
          break;
        }
      }

      return IsNotPublicClassModifier(classModifier);
    }


    /// <summary>
    /// Builds a partial class from the first x:Class attribute in the file. A dotted name such as
    /// App.MainWindow gets its namespace; a plain name gets the class directly with the default
    /// XAML members. The root element's tag becomes the primary ancestor, e.g. a Window root gives
    /// MainWindow : Window, and visibility is internal only for an internal or Friend class
    /// modifier.
    /// </summary>
    private Class GetXamlBaseClass(SourceFile file, String nameQualifier, out Namespace ns) {
      ns = null;
      if (file == null)
        return null;
      if (!ParserServices.HasLanguageService)
        return null;
      if (!ParserServices.SupportsPartialClasses())
        return null;
      String fullName = string.Empty;
      SourceRange sourceRange = SourceRange.Empty;
      ElementEnumerable attrNodes = new ElementEnumerable(file, LanguageElementType.HtmlAttribute, true);
      String classAttrName = SourceModelUtils.GetXamlQualifiedName(@"Class", nameQualifier);
      
      foreach (HtmlAttribute attr in attrNodes) {
        if(attr.Name == classAttrName) {
          fullName = attr.Value;
          sourceRange = attr.ValueRange;
          break;
        }
      }
      if (String.IsNullOrEmpty(fullName))
        return null;
      Class newClass = null;
      if (fullName.Contains(STR_NameSeparator))
        newClass = GetXamlBaseClassWithNamespace(fullName, sourceRange, file, out ns);
      else {
        SourceRange range = file.Range;
        newClass = new Class(fullName);
        newClass.IsPartial = true;
        newClass.SetParent(file);
        newClass.SetRange(range);
        newClass.NameRange = sourceRange;
        AddXamlDefaultSymbols(newClass);
      }
      if (newClass == null)
        return newClass;
      newClass.Visibility = HasNotPublicClassModifier(attrNodes, nameQualifier) ? MemberVisibility.InternalMember : MemberVisibility.PublicMember;
      // A root element with neither a prefix nor a local name leaves the class without an
      // ancestor.
      HtmlElement htmlNode = file.FirstChild as HtmlElement;
      if (htmlNode == null)
        return newClass;
      String htmlNodeClassNameQualifier = SourceModelUtils.GetXamlQualifierFromName(htmlNode);
      String htmlNodeClassNameWithoutQualifier = SourceModelUtils.GetXamlNameWithoutQualifier(htmlNode);
      if (String.IsNullOrEmpty(htmlNodeClassNameQualifier) && String.IsNullOrEmpty(htmlNodeClassNameWithoutQualifier))
        return newClass;
      ServerControlElement serverControl = htmlNode as ServerControlElement;
      String htmlNodeClassName = serverControl == null ? htmlNode.Name : serverControl.TagName;
      SourceRange htmlNodeNameRange = serverControl == null ? htmlNode.NameRange : serverControl.TagNameRange;
      TypeReferenceExpression ancestor = new TypeReferenceExpression(htmlNodeClassName, htmlNodeNameRange);
      newClass.PrimaryAncestorType = ancestor;
      return newClass;
    }

    /// <summary>
    /// Adds an InitializeComponent procedure and a _contentLoaded Boolean field, the members the
    /// XAML build generates into the partial class.
    /// </summary>
    private void AddXamlDefaultSymbols(Class type) {
      if (type == null)
        return;
      Method initComponent = new Method(String.Empty, "InitializeComponent");
      initComponent.MethodType = MethodTypeEnum.Procedure;
      type.AddNode(initComponent);
      Variable contentLoaded = new Variable("System.Boolean", "_contentLoaded");
      type.AddNode(contentLoaded);
    }

    /// <summary>
    /// Example: name App.Views.Main whose value starts at offset 10. lastIndex is 10, so the class
    /// is Main at offset 20, and the namespace App.Views ends five characters before the value's
    /// end. No namespace element is built when the namespace equals the project's root namespace,
    /// and the class then hangs directly under the file.
    /// </summary>
    private Class GetXamlBaseClassWithNamespace(String name, SourceRange nameRange, SourceFile file, out Namespace newNamespace) {
      newNamespace = null;
      if (String.IsNullOrEmpty(name) || name.Contains(STR_NameSeparator) == false || nameRange.IsEmpty || file == null)
        return null;
      int lastIndex = name.LastIndexOf(STR_NameSeparator) + 1;
      String className = name.Remove(0, lastIndex);
      SourceRange classNameRange = new SourceRange(nameRange.Start.Line, nameRange.Start.Offset + lastIndex, nameRange.End.Line, nameRange.End.Offset);
      String ns = name.Substring(0, lastIndex - 1);
      SourceRange nsRange = new SourceRange(nameRange.Start.Line, nameRange.Start.Offset, nameRange.End.Line, nameRange.End.Offset - className.Length - 1);
      if (ns != GetRootNamespaceName(this.Project as IElement)) {
        newNamespace = new Namespace(ns);
        newNamespace.SetParent(file);
        newNamespace.SetRange(file.Range);
        newNamespace.NameRange = nsRange;
      }
      Class newClass = new Class(className);
      newClass.IsPartial = true;
      if (newNamespace != null) {
        newClass.SetParent(newNamespace);
        newClass.SetRange(newNamespace.Range);
        newNamespace.AddNode(newClass);
      } else {
        newClass.SetParent(file);
        newClass.SetRange(file.Range);
      }
      newClass.NameRange = classNameRange;
      AddXamlDefaultSymbols(newClass);
      return newClass;
    }

    /// <summary>
    /// The field name comes from the qualified Name attribute, then the plain Name attribute, else
    /// stays empty with the tag's range. An element with a closing tag also gets an unnamed field
    /// whose type range is the closing tag, so both tag names point at the control type.
    /// </summary>
    private LanguageElementCollection GetXamlControlDeclarations(HtmlElement node, String nameQualifier) {
      if (node == null)
        return null;
      HtmlAttribute nameAttr = node.Attributes[SourceModelUtils.GetXamlQualifiedName("Name", nameQualifier)];

      if(nameAttr == null)
        nameAttr = node.Attributes["Name"];
      
      String fieldName = String.Empty;
      SourceRange fieldNameRange = node.NameRange;
      if (nameAttr != null) {
        fieldName = nameAttr.Value;
        fieldNameRange = nameAttr.ValueRange;
      }
      
      ServerControlElement serverControl = node as ServerControlElement;
      String xamlControlType = serverControl == null ? node.Name : serverControl.TagName;
      SourceRange xamlControlTypeRange = serverControl == null ? node.NameRange : serverControl.TagNameRange;
      SourceRange xamlControlCloseTagRange = serverControl == null ? node.CloseTagNameRange : serverControl.CloseTagNameRange;

      LanguageElementCollection xamlElements = new LanguageElementCollection();
      if (node.HasCloseTag && !xamlControlCloseTagRange.IsEmpty) {
        Variable xamlContentField = GetXamlField(String.Empty, xamlControlType, node.Range, SourceRange.Empty, xamlControlCloseTagRange);
        xamlElements.Add(xamlContentField);
      }
      
      Variable xamlField = GetXamlField(fieldName, xamlControlType, node.Range, fieldNameRange, xamlControlTypeRange);
      AddXamlFieldExpresions(xamlField, node, nameQualifier);
      xamlElements.Add(xamlField);
      return xamlElements;
    }

    /// <summary>
    /// Builds a public field marked as a server tag whose declared type is also added as a detail
    /// node with the given type range.
    /// </summary>
    private Variable GetXamlField(String name, String type, SourceRange range, SourceRange nameRange, SourceRange typeRange) {
      Variable field = new Variable(type, name);
      field.IsAspxTag = true;
      field.IsRunAtServer = true;
      field.SetRange(range);
      field.NameRange = nameRange;
      field.Visibility = MemberVisibility.PublicMember;
      TypeReferenceExpression ancestor = new TypeReferenceExpression(type, typeRange);
      field.MemberTypeReference = ancestor;
      field.AddDetailNode(ancestor);
      return field;
    }

    /// <summary>
    /// Gives the Page_Load handler a reference with a zero-width range at the start of the file,
    /// held in an unnamed field.
    /// </summary>
    private LanguageElement GetAspxFieldWithPageLoadReference(SourceFile fileNode) {
      ElementReferenceExpression reference = new ElementReferenceExpression("Page_Load");
      reference.NameRange = new TextRange(fileNode.Range.Start, fileNode.Range.Start);
      Variable field = new Variable();
      field.IsAspxTag = true;
      field.IsRunAtServer = true;
      field.AddNode(reference);
      field.SetParent(fileNode);
      return field;
    }

    /// <summary>
    /// Declares a field for a server control. In projects that are not web sites the field stays
    /// unnamed and holds a reference expression to the id, with its own name range cleared; in web
    /// sites the id is the field name. Controls whose type cannot be derived give null.
    /// </summary>
    private LanguageElement GetAspxServerControlDeclaration(HtmlElement control) {
      if (control == null)
        return null;
      HtmlAttribute idAttr = GetAspxServerControlId(control);
      String fieldName = String.Empty;
      if (idAttr != null)
        fieldName = idAttr.Value;
      SourceRange fieldNameRange = control.NameRange;
      if (idAttr != null)
        fieldNameRange = idAttr.ValueRange;
      String controlType = GetAspxServerControlType(control);
      if (controlType == null || controlType.Length == 0)
        return null;
      bool isWebApplication = this.Project != null && !(this.Project as ProjectElement).IsWebSite;
      SourceFile fileNode = control.FileNode;
      String name = isWebApplication ? "" : fieldName;
      Variable field = new Variable(controlType, name);
      if (fileNode != null)
        field.SetParent(fileNode);
      field.SetRange(control.Range);
      field.NameRange = fieldNameRange;
      AddAspxFieldExpresionsOrScriptCode(field, control);
      if (isWebApplication) {
        ElementReferenceExpression fieldReference = new ElementReferenceExpression(fieldName);
        fieldReference.SetRange(fieldNameRange);
        fieldReference.NameRange = fieldNameRange;
        field.AddNode(fieldReference);
        field.NameRange = SourceRange.Empty;
      }
      field.IsAspxTag = true;
      // Only the presence of runat is checked here, not its value.
      field.IsRunAtServer = control.Attributes["runat"] != null;
      TypeReferenceExpression ancestor = new TypeReferenceExpression(controlType);
      field.MemberTypeReference = ancestor;
      field.AddDetailNode(ancestor);
      return field;
    }

    /// <summary>
    /// Clones each script-code element so the field's copy is separate from the attribute's tree.
    /// </summary>
    private void AddScriptCode(Variable field, HtmlAttribute attr) {
      if(field == null || attr == null || attr.ScriptCode == null)
        return;
      int count = attr.ScriptCode.Count;
      for(int i = 0; i < count; i++) {
        LanguageElement element = attr.ScriptCode[i];
        if(element != null) {
          LanguageElement clone = element.Clone() as LanguageElement;
          if(clone != null)
            field.AddNode(clone);
        }
      }
    }

    /// <summary>
    /// Attributes with inline script code contribute a copy of that code. Otherwise event
    /// attributes (starting with on) and the listed control-linking attributes become references by
    /// value, e.g. OnClick="Button1_Click" refers to Button1_Click.
    /// </summary>
    private void AddAspxFieldExpresionsOrScriptCode(Variable field, HtmlElement control) {
      if (field == null || control == null)
        return;
      HtmlAttributeCollection attributes = control.Attributes;
      if (attributes == null || attributes.Count == 0)
        return;

      foreach (HtmlAttribute attr in attributes) {
        if(attr.ScriptCode != null && attr.ScriptCode.Count > 0) 
          AddScriptCode(field, attr);
        else {
         String attrName = attr.Name;
          if (attrName == null || attrName.Length == 0)
            continue;
          attrName = attrName.ToLower();
          if (IsAspxFieldExpression(attrName)) {
            ElementReferenceExpression reference = new ElementReferenceExpression(attr.Value);
            reference.SetRange(attr.ValueRange);
            reference.NameRange = attr.ValueRange;
            field.AddNode(reference);
          }
        }
      }
    }

    /// <summary>
    /// Every attribute not on the excluded list becomes a reference to its value; names are
    /// lower-cased before the check.
    /// </summary>
    private void AddXamlFieldExpresions(Variable field, HtmlElement control, string nameQualifier) {
      if (field == null || control == null)
        return;
      HtmlAttributeCollection attributes = control.Attributes;
      if (attributes == null || attributes.Count == 0)
        return;
      foreach (HtmlAttribute attr in attributes) {
        String attrName = attr.Name.ToLower();
        if (attrName == null || attrName.Length == 0)
          continue;
        if (!IsXamlFieldExpression(attrName, nameQualifier.ToLower())) {
          ElementReferenceExpression reference = new ElementReferenceExpression(attr.Value);
          reference.SetRange(attr.ValueRange);
          reference.NameRange = attr.ValueRange;
          field.AddNode(reference);
        }
      }
    }

    /// <summary>
    /// Expects a lower-cased name; any on prefix counts, as do attributes that name another
    /// control, a placeholder or a base type.
    /// </summary>
    private bool IsAspxFieldExpression(String name) {
      if (name == null || name.Length == 0)
        return false;
      if (name.StartsWith("on"))
        return true;
      if (name == "defaultbutton")
        return true;
      if (name == "controltovalidate")
        return true;
      if (name == "associatedcontrolid")
        return true;
      if (name == "contentplaceholderid")
        return true;
      if (name == "inherits")
        return true;
      return false;
    }

    /// <summary>
    /// Names that never denote a reference: title, xmlns, the qualified class attribute and
    /// content; the qualifier is lower-cased by the caller.
    /// </summary>
    private bool IsXamlFieldExpression(String name, String nameQualifier) {
      if (name == null || name.Length == 0)
        return false;
      if (name == "title")
        return true;
      if (name == "xmlns")
        return true;
      if (name == SourceModelUtils.GetXamlQualifiedName("class", nameQualifier))
        return true;
      if (name == "content")
        return true;
      return false;
    }

    private HtmlAttribute GetAspxServerControlId(HtmlElement control) {
      if (control == null)
        return null;
      return control.Attributes["id"];
    }

    /// <summary>
    /// Example: asp:Button gives System.Web.UI.WebControls.Button, uc:Menu with uc mapped to
    /// My.Controls gives My.Controls.Menu, and an unknown prefix gives just Menu. A tag without a
    /// prefix, or starting with a colon, maps to an HTML control type using the type attribute.
    /// </summary>
    public String GetAspxServerControlType(HtmlElement control, Hashtable tagPrefixHash) {
      if (control == null)
        return null;
      String name = control.Name;
      String type = null;
      HtmlAttribute typeAttribute = control.Attributes["type"];
      if(typeAttribute != null)
        type = typeAttribute.Value;
      int delimiterIndex = name.IndexOf(":");
      if(delimiterIndex <= 0)
        return GetHtmlControlType(name, type);
      String controlName = name.Substring(delimiterIndex + 1);
      String controlNamespaceAlias = name.Substring(0, delimiterIndex);
      if(String.Compare(controlNamespaceAlias, "asp", true) == 0)
        return GetFullName("System.Web.UI.WebControls", controlName);
      else if(tagPrefixHash.Contains(controlNamespaceAlias)) {
        String controlNamespaceName = tagPrefixHash[controlNamespaceAlias] as String;
        return controlNamespaceName + "." + controlName;
      }
      return controlName;
    }

    /// <summary>
    /// Tags with a prefix are returned whole, e.g. uc:Menu; unprefixed tags map to an HTML control
    /// type.
    /// </summary>
    public String GetAspxServerControlType(HtmlElement control) {
      if (control == null)
        return null;
      String name = control.Name;
      String type = null;
      HtmlAttribute typeAttribute = control.Attributes["type"];
      if (typeAttribute != null)
        type = typeAttribute.Value;
      int delimiterIndex = name.IndexOf(":");
      if (delimiterIndex <= 0)
        return GetHtmlControlType(name, type);

      return name;
    }

    /// <summary>
    /// Joins the HTML controls namespace with the simple name chosen for the tag and its type
    /// attribute.
    /// </summary>
    private String GetHtmlControlType(string tagName, string type) {
      String simpleTypeName = HtmlControlHelper.GetSimpleTypeName(tagName, type);
      return GetFullName("System.Web.UI.HtmlControls", simpleTypeName);
    }

    /// <summary>
    /// Parses generated code and reparents each top-level node to the real file, so the symbols
    /// point at that file rather than at the generated text. Empty content or a failed parse gives
    /// null.
    /// </summary>
    private IElementCollection GetSymbolsFromContent(SourceFile file, String content, String language) {
      if (String.IsNullOrEmpty(content))
        return null;
      SourceFile parsed = SourceFile.Parse(content, language);
      if (parsed == null)
        return null;
      IElementCollection result = new IElementCollection();
      foreach (LanguageElement child in parsed.Nodes) {
        result.Add(child);
        child.SetParent(file);
      }
      return result;
    }

    /// <summary>
    /// Generates C# from the schema file at the file's path; any exception during generation or
    /// parsing gives null.
    /// </summary>
    private IElementCollection GetXsdFileSymbols(SourceFile file) {
      String path = file.Name;
      if (String.IsNullOrEmpty(path))
        return null;
      try {
        SchemaGenerator generator = new SchemaGenerator();
        String schema;
        String language = "CSharp";
        schema = generator.GenerateDataSetFromFile(path, language);
        return GetSymbolsFromContent(file, schema, language);
      } catch (Exception) {
        return null;
      }
    }
    /// <summary>
    /// Generates C# from the resource file at the file's path; any exception gives null.
    /// </summary>
    private IElementCollection GetResXFileSymbols(SourceFile file) {
      try {
        String path = file.Name;
        if (String.IsNullOrEmpty(path))
          return null;
        ResXCodeGenerator generator = new ResXCodeGenerator();
        String content;
        String language = "CSharp";
        content = generator.GenerateFromFile(path, language);
        return GetSymbolsFromContent(file, content, language);
      } catch (Exception) {
        return null;
      }
    }

    /// <summary>
    /// Generates C# from the service description file at the file's path; any exception gives null.
    /// </summary>
    private IElementCollection GetWsdlFileSymbols(SourceFile file) {
      String path = file.Name;
      if (String.IsNullOrEmpty(path))
        return null;
      try {
        WsdlCodeGenerator generator = new WsdlCodeGenerator();
        String schema;
        String language = "CSharp";
        schema = generator.GenerateCodeFromFile(path, language);
        return GetSymbolsFromContent(file, schema, language);
      } catch (Exception) {
        return null;
      }
    }

    /// <summary>
    /// Code files contribute their top-level nodes as they are; merging decides later which are
    /// types or namespaces.
    /// </summary>
    private IElementCollection GetCodeFileSymbols(SourceFile file) {
      IElementCollection symbols = new IElementCollection();
      int count = file.NodeCount;
      for (int i = 0; i < count; i++) {
        LanguageElement child = file.Nodes[i] as LanguageElement;
        if (child != null)
          symbols.Add(child);
      }
      return symbols;
    }

    /// <summary>
    /// Records which macros this file calls, creating the table on first use.
    /// </summary>
    private void AddMacros(SourceFile file) {
      if (file == null)
        return;
      if (_MacroCallsFilePaths == null)
        _MacroCallsFilePaths = new DefinesNames();
      List<String> symbols = file.MacrosCalls;
      _MacroCallsFilePaths.AddDefineNames(symbols, file.Name);
    }

    /// <summary>
    /// Replaces the file's XmlnsDefinition and InternalsVisibleTo results and resets both flattened
    /// caches so the next reads rebuild them.
    /// </summary>
    private void ProcessGlobalAttributes(SourceFile file, IElementCollection liteElements) {
      if (file == null || liteElements == null || liteElements.Count == 0)
        return;
      lock (this) {
        _XmlNamespacesCache = null;
        _FriendAssemblyNamesCache = null;
        XmlNamespaces legacyXmlns = new XmlNamespaces();
        FriendAssemblies friendAssemblies = new FriendAssemblies();
        ProcessGlobalAttributes(liteElements, legacyXmlns, friendAssemblies);
        _XmlNamespacesList[file] = legacyXmlns;
        _FriendAssemblyNamesList[file] = friendAssemblies;
      }
    }

    /// <summary>
    /// Descends into every non-type container, such as namespaces, but not into type bodies, so
    /// only attributes outside types are collected.
    /// </summary>
    private void ProcessGlobalAttributes(IList coll, XmlNamespaces xmlNamespaces, FriendAssemblies friendAssemblies) {
      if (coll == null || xmlNamespaces == null || friendAssemblies == null)
        return;
      foreach (Object obj in coll) {
        IElement element = obj as IElement;
        if (element != null) {
          IAttributeElement attrElement = element as IAttributeElement;
          if (attrElement != null)
            ProcessGlobalAttribute(attrElement, xmlNamespaces, friendAssemblies);
          else {
            ITypeElement typeElement = element as ITypeElement;
            if (typeElement == null)
              ProcessGlobalAttributes(element.Children, xmlNamespaces, friendAssemblies);
          }
        }
      }
    }

    private void ProcessGlobalAttribute(IAttributeElement attr, XmlNamespaces xmlNamespaces, FriendAssemblies friendAssemblies) {
      if (attr == null || xmlNamespaces == null || friendAssemblies == null)
        return;
      ProcessXmlnsDefinitionAttribute(attr, xmlNamespaces);
      ProcessInternalVisibleToAttribute(attr, friendAssemblies);
    }

    /// <summary>
    /// Needs exactly one argument. A string literal is added at once; anything else is kept
    /// unresolved and resolved later by FriendAssemblyNames.
    /// </summary>
    private void ProcessInternalVisibleToAttribute(IAttributeElement attr, FriendAssemblies friendAssemblies) {
      if (attr == null || attr.Name != STR_InternalVisibleTo || attr.Arguments == null || attr.Arguments.Count != 1 || friendAssemblies == null)
        return;
      IExpression assemblyArg = attr.Arguments[0];
      String assemblyName = GetPrimitiveString(assemblyArg, false);
      if (!string.IsNullOrEmpty(assemblyName)) {
        friendAssemblies.Add(assemblyName);
        return;
      }
      friendAssemblies.AddUnresolved(assemblyArg);
    }

    /// <summary>
    /// Needs two or three arguments; the third, an assembly name, is optional. Non-literal
    /// namespace arguments are kept for resolution on demand by GetXmlNamespaces.
    /// </summary>
    private void ProcessXmlnsDefinitionAttribute(IAttributeElement attr, XmlNamespaces xmlNamespaces) {
      if (attr == null || attr.Name != STR_XmlnsDefinition || attr.Arguments == null || attr.Arguments.Count < 2 || xmlNamespaces == null)
        return;
      int argumentCount = attr.Arguments.Count;
      IExpression xmlNamespace = attr.Arguments[0];
      IExpression namespaceName = attr.Arguments[1];
      IExpression assemblyName = argumentCount == 3 ? attr.Arguments[2] : null;
      String xmlNamespaceStr = GetPrimitiveString(xmlNamespace, false);
      String namespaceNameStr = GetPrimitiveString(namespaceName, false);
      String assemblyNameStr = GetPrimitiveString(assemblyName, false);
      if (String.IsNullOrEmpty(xmlNamespaceStr) || String.IsNullOrEmpty(namespaceNameStr)) {
        xmlNamespaces.AddUnresolved(xmlNamespace, namespaceName, assemblyName);
        return;
      }
      xmlNamespaces.Add(xmlNamespaceStr, namespaceNameStr, assemblyNameStr);
    }

    /// <summary>
    /// Without resolve only string literals count. With resolve, concatenations are joined and
    /// other expressions are looked up as const declarations and followed. Example: const string Ns
    /// = "urn:a" used as the argument resolves to urn:a. Failures give an empty string, never null,
    /// except a literal's own null value.
    /// </summary>
    private String GetPrimitiveString(IExpression expr, bool resolve) {
      if (expr == null)
        return string.Empty;
      IPrimitiveExpression primitiveExpr = expr as IPrimitiveExpression;
      if (primitiveExpr == null || primitiveExpr.PrimitiveType != PrimitiveType.String) {
        if (!resolve)
          return string.Empty;
        IBinaryOperatorExpression binaryOperator = expr as IBinaryOperatorExpression;
        if (binaryOperator != null && binaryOperator.BinaryOperator == BinaryOperatorType.Concatenate)
          return GetPrimitiveStringFromBinary(binaryOperator);

        SourceTreeResolver resolver = new SourceTreeResolver();
        IElementCollection elements = resolver.FindDeclarationForExpression(expr);
        if (elements == null || elements.Count == 0)
          return string.Empty;
        IConstElement constElement = elements[0] as IConstElement;
        if (constElement == null || !constElement.IsConst || constElement.Expression == null)
          return string.Empty;
        return GetPrimitiveString(constElement.Expression, resolve);
      }
      return primitiveExpr.Value as String;
    }

    /// <summary>
    /// Both sides are resolved, so a concatenation of two constants becomes one string.
    /// </summary>
    private String GetPrimitiveStringFromBinary(IBinaryOperatorExpression binaryOperator) {
      if (binaryOperator == null || binaryOperator.BinaryOperator != BinaryOperatorType.Concatenate)
        return string.Empty;
      String leftArg = GetPrimitiveString(binaryOperator.LeftSide, true);
      String rightArg = GetPrimitiveString(binaryOperator.RightSide, true);
      return leftArg + rightArg;
    }

    /// <summary>
    /// Walks backward so RemoveAt does not shift entries that are still to be visited; entries that
    /// still do not resolve stay queued.
    /// </summary>
    private void ResolveUnresolvedXmlNamespaces(XmlNamespaces xmlns) {
      if (xmlns == null || xmlns.UnresolvedNamespaces.Count == 0)
        return;
      for (int i = xmlns.UnresolvedNamespaces.Count - 1; i >= 0; i--) {
        NamespaceInfoUnresolved unresolved = xmlns.UnresolvedNamespaces[i];
        String xmlNamespaceStr = GetPrimitiveString(unresolved.XmlNamespace as IExpression, true);
        String namespaceNameStr = GetPrimitiveString(unresolved.NamespaceName as IExpression, true);
        String assemblyNameStr = GetPrimitiveString(unresolved.AssemblyName as IExpression, true);
        if (!String.IsNullOrEmpty(xmlNamespaceStr) && !String.IsNullOrEmpty(namespaceNameStr)) {
          xmlns.Add(xmlNamespaceStr, namespaceNameStr, assemblyNameStr);
          xmlns.UnresolvedNamespaces.RemoveAt(i);
        }
      }
    }

    /// <summary>
    /// Walks backward for the same reason; resolved names move to the resolved list.
    /// </summary>
    private void ResolveUnresolvedFriendAssemblies(FriendAssemblies friendAssemblies) {
      if (friendAssemblies == null || friendAssemblies.UnresolvedExpressions.Count == 0)
        return;
      for (int i = friendAssemblies.UnresolvedExpressions.Count - 1; i >= 0; i--) {
        IExpression unresolvedExpression = friendAssemblies.UnresolvedExpressions[i] as IExpression;
        String assemblyNameStr = GetPrimitiveString(unresolvedExpression, true);
        if (!String.IsNullOrEmpty(assemblyNameStr)) {
          friendAssemblies.Add(assemblyNameStr);
          friendAssemblies.UnresolvedExpressions.RemoveAt(i);
        }
      }
    }

    private bool ParserThreadIsActive() {
      return ParseWorkerThread.Instance.IsParsing;
    }

    /// <summary>
    /// Case-insensitive file name match.
    /// </summary>
    private bool FilesAreContain(ISourceFileCollection files, String fileName) {
      int fileIndex;
      return FilesAreContain(files, fileName, out fileIndex);
    }

    /// <summary>
    /// Outputs the index of the first match, or -1.
    /// </summary>
    private bool FilesAreContain(ISourceFileCollection files, String fileName, out int fileIndex) {
      fileIndex = -1;
      if (files == null)
        return false;
      for (int i = 0; i < files.Count; i++) {
        if (String.Compare(files[i].Name, fileName, true) == 0) {
          fileIndex = i;
          return true;
        }
      }
      return false;
    }

    /// <summary>
    /// Returns null while the background parser is busy. Otherwise it syncs stale files, then
    /// searches the file's cached elements and finally the shared root elements.
    /// </summary>
    private IElement FindElementInSnapshotStructure(ISourceFile fileNode, IElement element, SourcePoint nameLocation) {
      if (fileNode == null)
        return null;
      if (ParserThreadIsActive())
        return null;
      SyncProjectSymbols();
      IElement result = FindElementInFileSnapshotStructure(fileNode, element, nameLocation);
      if (result != null)
        return result;
      if (_RootElements == null || _RootElements.Count == 0)
        return null;
      return FindElementInSnapshotStructure(_RootElements, fileNode.Name, element, nameLocation);
    }

    /// <summary>
    /// Searches only the elements recorded for this file proxy.
    /// </summary>
    private IElement FindElementInFileSnapshotStructure(ISourceFile fileNode, IElement element, SourcePoint nameLocation) {
      if (fileNode == null || element == null)
        return null;
      FileReferencesCache cache = FileTables[fileNode] as FileReferencesCache;
      if (cache == null)
        return null;
      IElementCollection scopes = cache.LiteElements;
      return FindElementInSnapshotStructure(scopes, fileNode.Name, element, nameLocation);
    }

    /// <summary>
    /// Requires equal names and equal name ranges at the given file index.
    /// </summary>
    private bool CompareLocations(IElement first, IElement second, int index) {
      if (first == null || second == null)
        return false;
      if (first.Name != second.Name)
        return false;
      if (first.NameRanges == null || first.NameRanges.Count <= index)
        return false;
      if (second.NameRanges == null || second.NameRanges.Count <= index)
        return false;
      if (first.NameRanges[index] != second.NameRanges[index])
        return false;
      return true;
    }

    private bool ElementIsLambdaExpression(IElement element) {
      return element != null && (element is LiteLambdaExpression || element is LambdaExpression);
    }

    private bool ElementIsInExpression(IElement element) {
      return element != null && (element is LiteInExpression || element is InExpression);
    }

    /// <summary>
    /// For each scope that lists the file, takes the name range recorded for that file and matches
    /// element kind, name start and fake flag, skipping lambda and in-expressions. Implicit
    /// variables are excluded from that direct match and are found instead through a method's
    /// ImplicitVariable when the element's parent sits at the method's location. The search then
    /// descends into the children.
    /// </summary>
    private IElement FindElementInSnapshotStructure(IElementCollection scopes, String fileName, IElement element, TextPoint nameLocation) {
      int count = scopes.Count;
      for (int i = 0; i < count; i++) {
        IElement scope = scopes[i];
        ISourceFile firstFile = scope.FirstFile;
        if (firstFile == null)
          continue;
        int fileIndex = -1;
        // The first file is checked directly; other files need the index in Files so the right
        // name range can be picked.
        if (String.Compare(firstFile.Name, fileName, true) != 0) {
          ISourceFileCollection files = scope.Files;
          if (files == null || files.Count == 0)
            continue;
          if (!FilesAreContain(files, fileName, out fileIndex))
            continue;
        } else
          fileIndex = 0;
        if (fileIndex >= 0) {
          TextRange nameRange = TextRange.Empty;
          if (fileIndex == 0)
            nameRange = scope.FirstNameRange;
          else {
            ITextRangeCollection ranges = scope.NameRanges;
            if (ranges != null && fileIndex < ranges.Count)
              nameRange = ranges[fileIndex];
          }
          if (scope.ElementType == element.ElementType && nameRange.Start == nameLocation && scope.IsFakeNode == element.IsFakeNode
             && !ElementIsLambdaExpression(scope) && !ElementIsInExpression(scope))
            if (!(element is BaseVariable) || !((BaseVariable)element).IsImplicit)
              return scope;
          if (scope is IMethodElement) {
            IMethodElement method = (IMethodElement)scope;
            if (method.ImplicitVariable != null) {
              IBaseVariable variable = method.ImplicitVariable;
              if (variable.Name == element.Name) {
                IElement parent = element.Parent;
                if (CompareLocations(method, parent, fileIndex))
                  return variable;
              }
            }
          }
          IElement foudElement = FindElementInSnapshotStructure(scope.Children, fileName, element, nameLocation);
          if (foudElement != null)
            return foudElement;
        }
      }
      return null;
    }

    /// <summary>
    /// True when the element is an expression, the scope is not, or the scope is an anonymous
    /// method.
    /// </summary>
    private bool CanSearchInsideChildren(IElement scope, IElement element) {
      if (scope == null || element == null)
        return false;
      if (element is IExpression)
        return true;
      if (!(scope is IExpression))
        return true;
      if (scope is IAnonymousMethodExpression)
        return true;
      return false;
    }

    private void CollectFileSnapshotList(IElementCollection collection, String fileName, IElementCollection elements, bool syncProjectSymbols) {
      IEnumerable<IElement> snapshotList = CollectFileSnapshotList(fileName, elements, syncProjectSymbols);
      if (snapshotList != null)
        foreach (IElement element in snapshotList)
          collection.Add(element);
    }

    /// <summary>
    /// Wraps the enumerable form so a collection can be passed.
    /// </summary>
    private IEnumerable<IElement> CollectFileSnapshotList(String fileName, IElementCollection elements, bool syncProjectSymbols) {
      if (elements == null)
        yield break;
      IEnumerable<IElement> enumerator = CollectFileSnapshotList(fileName, elements.GetEnumerable(), syncProjectSymbols);
      if (enumerator != null) {
        IElement element;
        foreach (IElement child in enumerator) {
          element = child;
          yield return element;
        }
      }
      yield break;
    }

    /// <summary>
    /// Elements whose only file is this one are yielded whole. Elements that span several files,
    /// such as namespaces and partial types, are descended so only their parts in this file come
    /// out.
    /// </summary>
    private IEnumerable<IElement> CollectFileSnapshotList(String fileName, IEnumerable<IElement> elements, bool syncProjectSymbols) {
      if (fileName == null || fileName.Length == 0)
        yield break;
      if (elements == null)
        yield break;
      if (syncProjectSymbols)
        SyncProjectSymbols();
      foreach (IElement element in elements) {
        ISourceFileCollection files = element.Files;
        if (files == null || files.Count == 0)
          continue;
        if (!FilesAreContain(files, fileName))
          continue;
        if (element.Files.Count == 1) {
          yield return element;
          continue;
        }
        IEnumerable<IElement> enumerator = CollectFileSnapshotList(fileName, element.AllChildren, syncProjectSymbols);
        if (enumerator != null) {
          IElement child;
          foreach (IElement childElement in enumerator) {
            child = childElement;
            yield return child;
          }
        }
      }
    }

    /// <summary>
    /// Yields every element listing the file at any depth, each parent before its children.
    /// </summary>
    private IEnumerable<IElement> GetFileEnumerator(String fileName, IEnumerable<IElement> elements) {
      if (fileName == null || fileName.Length == 0)
        yield break;
      if (elements == null)
        yield break;
      foreach (IElement element in elements) {
        ISourceFileCollection files = element.Files;
        if (files == null || files.Count == 0)
          continue;
        if (!FilesAreContain(files, fileName))
          continue;
        yield return element;
        IEnumerable<IElement> enumerator = GetFileEnumerator(fileName, element.AllChildren);
        if (enumerator != null) {
          IElement child;
          foreach (IElement childElement in enumerator) {
            child = childElement;
            yield return child;
          }
        }
      }
    }

    private void CollectFileRootElements(IElementCollection collection, String fileName) {
      if (collection == null)
        return;
      IEnumerable<IElement> elements = CollectFileRootElements(fileName);
      if (elements != null)
        foreach (IElement element in elements)
          collection.Add(element);
    }

    /// <summary>
    /// Resolves the name to the project's disk-file proxy and yields that file's cached top-level
    /// elements; unknown or uncached files yield nothing.
    /// </summary>
    private IEnumerable<IElement> CollectFileRootElements(String fileName) {
      if (fileName == null || fileName.Length == 0)
        yield break;
      if (_FileTables == null || _FileTables.Count == 0)
        yield break;
      SourceFile file = this.Project.FindDiskFile(fileName) as SourceFile;
      if (file == null)
        yield break;
      if (!_FileTables.Contains(file))
        yield break;
      FileReferencesCache cache = _FileTables[file] as FileReferencesCache;
      IElementCollection scopes = cache.LiteElements;
      if (scopes == null)
        yield break;
      foreach (IElement child in scopes)
        yield return child;
      yield break;
    }

    /// <summary>
    /// Climbs while the parent is a Namespace. A chain whose top has a non-namespace parent returns
    /// null.
    /// </summary>
    private Namespace GetTopNamespace(Namespace nameSpace) {
      while (nameSpace != null) {
        LanguageElement parent = nameSpace.Parent;
        if (parent == null)
          break;
        nameSpace = parent as Namespace;
      }
      return nameSpace;
    }

    /// <summary>
    /// Example: root namespace Company.App gives the chain Company &gt; App, whose top is merged
    /// with addRootNamespace false so the root is not prefixed to itself.
    /// </summary>
    private void BuildRootNamespaceIfNeeded() {
      ProjectElement project = this.Project as ProjectElement;
      if (project == null)
        return;
      if (!project.SupportsRootNamespace)
        return;
      String rootNamespace = project.RootNamespace;
      if (rootNamespace == null || rootNamespace.Length == 0)
        return;
      LanguageElementCollection newNamespaces = new LanguageElementCollection();
      Namespace nameSpace = SourceModelUtils.RequestNamespace(newNamespaces, rootNamespace);
      nameSpace = GetTopNamespace(nameSpace);
      AddSymbol(null, nameSpace, false);
    }

    private void BuildDefaultProjectSymbols() {
      EmitDefaultProjectSymbols();
    }

    /// <summary>
    /// Maps a file node to the project's disk-file proxy, which is the key used by every per-file
    /// table.
    /// </summary>
    private ISourceFile GetSourceFileProxy(ISourceFile fileNode) {
      if (fileNode == null)
        return null;
      IProjectElement project = fileNode.Project;
      if (project == null)
        return null;
      return project.FindDiskFile(fileNode);
    }

    private void OnFarCacheInSync() {
      if (!ParserServices.HasSourceModelService)
        return;
      ISourceModelService service = ParserServices.SourceModelService;
      service.OnFarCacheInSync();
    }

    private void BuildWebConfigInfo() {
      _WebConfigInfo = WebConfigInfo.Create(this.Project as ProjectElement);
    }

    /// <summary>
    /// Replaces the file's tag prefixes with those found in the parsed copy.
    /// </summary>
    private void AddAspxTagPrefixes(SourceFile file, SourceFile parsedFile) {
      TagPrefixInfoDictionary tagPrefixes = GetTagPrefixes(parsedFile);
      if (_TagPrefixHash != null)
        _TagPrefixHash[file] = tagPrefixes;
    }

    /// <summary>
    /// Null when the prefix has no registrations.
    /// </summary>
    private IEnumerable<NamespaceInfo> GetAspxNamespaces(TagPrefixInfoDictionary tagPrefixes, String tagPrefix) {
      if (tagPrefixes == null)
        return null;
      if (!tagPrefixes.ContainsKey(tagPrefix))
        return null;
      TagPrefixInfoList infoList = tagPrefixes[tagPrefix];
      if (infoList == null)
        return null;
      return infoList.CreateNamespaceInfoList();
    }

    private IEnumerable<NamespaceInfo> GetAspxNamespacesFromFile(ISourceFile file, String tagPrefix) {
      if (file == null || _TagPrefixHash == null)
        return null;
      return GetAspxNamespaces(_TagPrefixHash[file] as TagPrefixInfoDictionary, tagPrefix);
    }

    private IEnumerable<NamespaceInfo> GetAspxNamespacesFromConfig(String tagPrefix) {
      WebConfigInfo info = WebConfigInfo;
      if (info == null)
        return null;
      return GetAspxNamespaces(info.TagPrefixes, tagPrefix);
    }

    /// <summary>
    /// A file that is not a managed assembly is referenced by path only; other exceptions from
    /// reading the assembly name propagate.
    /// </summary>
    private AssemblyReference GetAssemblyReference(String assemblyPath) {
      AssemblyName assName;
      try {
        assName = AssemblyName.GetAssemblyName(assemblyPath);
      } catch (System.BadImageFormatException) {
        assName = null;
      }
      if (assName == null)
        return new AssemblyReference(assemblyPath);
      return new AssemblyReference(assName);
    }

    /// <summary>
    /// Yields the default web controls namespace, then the page's own registrations for the prefix,
    /// then those from the web configuration. The lock is taken when enumeration reaches it and
    /// stays held between yields until the iteration ends or is disposed.
    /// </summary>
    internal IEnumerable<NamespaceInfo> GetAspxNamespaces(ISourceFile file, String tagPrefix) {
      if (string.IsNullOrEmpty(tagPrefix))
        yield break;
      lock (this) {
        if (_AspxDefaultNamespace != null)
          yield return _AspxDefaultNamespace;
        ISourceFile parentFile = GetSourceFileProxy(file);
        IEnumerable<NamespaceInfo> enumerator = GetAspxNamespacesFromFile(parentFile, tagPrefix);
        if (enumerator != null)
          foreach (NamespaceInfo ns in enumerator)
            yield return ns;
        enumerator = GetAspxNamespacesFromConfig(tagPrefix);
        if (enumerator != null)
          foreach (NamespaceInfo ns in enumerator)
            yield return ns;
      }
      yield break;
    }

    /// <summary>
    /// Any exception while building the path gives null.
    /// </summary>
    private String GetTagPrefixSrcFilePath(SourceFile file, String srcValue) {
      try {
        ProjectElement project = this.Project as ProjectElement;
        if (project == null)
          return null;
        return project.GetFullPath(file, srcValue);
      } catch (Exception) { }
      return null;
    }

    /// <summary>
    /// Finds the user-control file for prefix and tag name through the page's Register directives,
    /// resolving src relative to the page. Any missing step gives null.
    /// </summary>
    internal SourceFile GetTagPrefixSrcFile(SourceFile file, String tagPrefix, String tagName) {
      if (String.IsNullOrEmpty(tagPrefix) || String.IsNullOrEmpty(tagName))
        return null;
      lock (this) {
        ISourceFile parentFile = GetSourceFileProxy(file);
        if (parentFile == null || _TagPrefixHash == null)
          return null;
        TagPrefixInfoDictionary dictionary = _TagPrefixHash[parentFile] as TagPrefixInfoDictionary;
        if (dictionary == null)
          return null;
        TagPrefixInfoList infoList;
        if (!dictionary.TryGetValue(tagPrefix, out infoList))
          return null;
        if (infoList == null || infoList.Count == 0)
          return null;
        TagPrefixInfo info = infoList.FindByTagName(tagName);
        if (info == null || !info.HasSrcValue)
          return null;
        String filePath = GetTagPrefixSrcFilePath(file, info.Src);
        if (String.IsNullOrEmpty(filePath))
          return null;
        return this.Project.FindDiskFile(filePath) as SourceFile;
      }
    }

    /// <summary>
    /// Once the merged cache exists, later calls are served from it. Building it resolves each
    /// file's pending entries, merges every file's list, and collects the entries for the requested
    /// xmlns.
    /// </summary>
    internal IEnumerable<NamespaceInfo> GetXmlNamespaces(String xmlns) {
      List<NamespaceInfo> namespaces;
      lock (this) {
        if (_XmlNamespacesCache != null)
          return _XmlNamespacesCache[xmlns];
        namespaces = new List<NamespaceInfo>();
        if (_XmlNamespacesList == null)
          return namespaces;
        _XmlNamespacesCache = new XmlNamespaces();
        foreach (object namespacesObject in _XmlNamespacesList.Values) {
          XmlNamespaces namespacesList = namespacesObject as XmlNamespaces;
          if (xmlns != null) {
            ResolveUnresolvedXmlNamespaces(namespacesList);
            _XmlNamespacesCache.Add(namespacesList);
            IList<NamespaceInfo> nsList = namespacesList[xmlns];
            if (nsList != null)
              namespaces.AddRange(nsList);
          }
        }
      }
      return namespaces;
    }

    /// <summary>
    /// Linear search using IsEqual, under the instance lock.
    /// </summary>
    private AssemblyReference FindAssemblyReference(AssemblyReferenceCollection assemblies, AssemblyReference assembly) {
      lock (this) {
        foreach (AssemblyReference item in assemblies) {
          if (item != null && item.IsEqual(assembly))
            return item;
        }
      }
      return null;
    }

    public virtual AssemblyReference AddAssemblyReference(AssemblyReference assembly) {
      return AddAssemblyReference(assembly, ScopeOptions.None);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual AssemblyReference AddAssemblyReference(AssemblyReference assembly, ScopeOptions options) {
      if (assembly == null)
        return null;
      AssemblyReference reference = AssemblyReferenceManager.Instance.AddAssemblyReference(this.Project as ProjectElement, assembly, options);
      if (reference == null)
        return null;
      if (FindAssemblyReference(Assemblies, assembly) != null)
        return reference;
      if (this.Project.NotImportStdLib && string.Compare(reference.FilePath, AssemblyReferenceManager.Instance.GetCoreAssemblyPath(this.Project.TargetFramework), true) == 0)
        return reference;
      Assemblies.Add(reference);
      if (_CoreAssembly == null && String.Compare(reference.Name, "mscorlib", true) == 0)
        _CoreAssembly = reference;
      return reference;
    }

    /// <summary>
    /// The local list removes the object passed in, while the shared manager gets the wrapped
    /// assembly when a proxy was passed.
    /// </summary>
    public virtual void RemoveAssemblyReference(AssemblyReference assembly) {
      if (assembly == null)
        return;
      Assemblies.Remove(assembly);
      if (assembly is AssemblyReferenceProxy)
        assembly = ((AssemblyReferenceProxy)assembly).Assembly;
      AssemblyReferenceManager instance = AssemblyReferenceManager.Instance;
      instance.RemoveAssemblyReference(this.Project as ProjectElement, assembly);
    }

    public void AddAssemblyReference(String assemblyPath) {
      AddAssemblyReference(assemblyPath, ScopeOptions.None);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void AddAssemblyReference(String assemblyPath, ScopeOptions options) {
      AssemblyReference assemblyReference = GetAssemblyReference(assemblyPath);
      if (assemblyReference == null)
        return;
      AddAssemblyReference(assemblyReference, options);
    }

    public void AddAssemblyReferences(StringCollection assemblyPaths) {
      AddAssemblyReferences(assemblyPaths, ScopeOptions.None);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void AddAssemblyReferences(StringCollection assemblyPaths, ScopeOptions options) {
      if (assemblyPaths == null || assemblyPaths.Count == 0)
        return;
      for (int i = 0; i < assemblyPaths.Count; i++)
        AddAssemblyReference(assemblyPaths[i], options);
    }

    public void AddAssemblyReferencesByName(StringCollection assemblyNames) {
      AddAssemblyReferencesByName(assemblyNames, ScopeOptions.None);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void AddAssemblyReferencesByName(StringCollection assemblyNames, ScopeOptions options) {
      if (assemblyNames == null || assemblyNames.Count == 0)
        return;
      StringCollection assemblyPaths = GetAssemblyPaths(assemblyNames);
      AddAssemblyReferences(assemblyPaths, options);
    }

    public void LoadCoreAssembly() {
      LoadCoreAssembly(ScopeOptions.None);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void LoadCoreAssembly(ScopeOptions options) {
      if (this.Project == null)
        return;
      String corlibPath = AssemblyReferenceManager.Instance.GetCoreAssemblyPath(this.Project.TargetFramework);
      if (String.IsNullOrEmpty(corlibPath))
        return;
      AddAssemblyReference(corlibPath, options);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void LoadVBRuntimeAssembly(ScopeOptions options) {
      if (this.Project == null)
        return;
      String vbRuntimePath = AssemblyReferenceManager.Instance.GetVBRuntimeAssemblyPath(this.Project.TargetFramework);
      if (!String.IsNullOrEmpty(vbRuntimePath))
        AddAssemblyReference(vbRuntimePath, options);
    }
    /// <summary>
    /// Closes the disk cache, clears the solution's resolving cache, then removes every reference
    /// from a copied array, since removal changes Assemblies.
    /// </summary>
    public virtual void ClearCache() {
      if (CacheManager != null)
        CacheManager.Close();
      ClearResolvingCache();
      if (_Assemblies == null)
        return;
      AssemblyReference[] array = this.Assemblies.ToArray();
      int count = array.Length;
      for (int i = count - 1; i >= 0; i--)
        RemoveAssemblyReference(array[i]);
      _Assemblies = null;
    }

    /// <summary>
    /// Read under the counter's own lock.
    /// </summary>
    private bool InvalidationIsDisabled {
      get {
        bool result;
        lock (_InvalidationIsDisabledLockObj) {
          result = _InvalidationIsDisabledCounter > 0;
        }
        return result;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void DisableSymbolsSync() {
      lock (_InvalidationIsDisabledLockObj) {
        _InvalidationIsDisabledCounter = _InvalidationIsDisabledCounter + 1;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void EnableSymbolsSync() {
      lock (_InvalidationIsDisabledLockObj) {
        if (_InvalidationIsDisabledCounter == 0)
          return;
        _InvalidationIsDisabledCounter = _InvalidationIsDisabledCounter - 1;
        if (_InvalidationIsDisabledCounter < 0)
          _InvalidationIsDisabledCounter = 0;
      }
    }

    private void ClearResolvingCache() {
      SolutionElement solution = this.Solution as SolutionElement;
      if (solution != null)
        solution.ClearResolvingCache();
    }

    /// <summary>
    /// Notifications are sent only when a source model service is registered.
    /// </summary>
    private void OnBeforeCacheElementUpdate(ProjectElement project, String fileName) {
      if(!ParserServices.HasSourceModelService)
        return;
      ISourceModelService service = ParserServices.SourceModelService;
      service.OnBeforeCacheElementUpdate(project, fileName);
    }

    private void OnAfterCacheElementUpdate(ProjectElement project, String fileName) {
      if (!ParserServices.HasSourceModelService)
        return;
      ISourceModelService service = ParserServices.SourceModelService;
      service.OnAfterCacheElementUpdate(project, fileName);
    }

    private void OnProjectItemParsed(ProjectElement project, String fileName) {
      if (!ParserServices.HasSourceModelService)
        return;
      ISourceModelService service = ParserServices.SourceModelService;
      service.OnProjectItemParsed(project, fileName);
    }

    private void OnProjectItemLoaded(ProjectElement project, String fileName) {
      if (!ParserServices.HasSourceModelService)
        return;
      ISourceModelService service = ParserServices.SourceModelService;
      service.OnProjectItemLoaded(project, fileName);
    }

    /// <summary>
    /// Example: Form1.Designer.cs gives Form1.Designer, lower-cased form1.designer, which ends with
    /// .designer, so such files are always reparsed on sync.
    /// </summary>
    private bool NeedToSkipCache(SourceFile file) {
      if (file == null || file.Name == null)
        return false;
      String name = file.Name;
      String nameWithoutExtension = Path.GetFileNameWithoutExtension(name);
      if (nameWithoutExtension == null)
        return false;
      nameWithoutExtension = nameWithoutExtension.ToLower();
      return nameWithoutExtension.EndsWith(".designer");
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void SyncProjectSymbols() {
      lock (this) {
        if (InvalidationIsDisabled)
          return;
        if (_InvalidatedFiles == null || _InvalidatedFiles.Count == 0)
          return;
        object[] invalidatedFiles = new object[_InvalidatedFiles.Count];
        _InvalidatedFiles.Keys.CopyTo(invalidatedFiles, 0);
        for (int i = 0; i < invalidatedFiles.Length; i++) {
          SourceFile file = invalidatedFiles[i] as SourceFile;
          if (file != null) {
            if (!file.SymbolsInvalidated) {
              RemoveFromInvalidatedFiles(file);
              continue;
            }
            if (file.SymbolsInvalidating)
              continue;
            // Guards against the same file being rebuilt again by a nested call during its own
            // rebuild.
            file.SymbolsInvalidating = true;
            try {
              String fileName = file.Name;
              ProjectElement project = file.Project as ProjectElement;
              OnBeforeCacheElementUpdate(project, fileName);
              ClearProjectSymbols(file);
              bool skipCache = NeedToSkipCache(file);
              BuildProjectSymbols(file, false, skipCache);
              RemoveFromInvalidatedFiles(file);
              OnAfterCacheElementUpdate(project, file.Name);
            }
            finally {
              file.SymbolsInvalidating = false;
            }
          }
        }
        OnFarCacheInSync();
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ForceBuildProjectSymbols(SourceFile fileNode) {
      if (fileNode == null)
        return;
      lock (this) {
        ClearProjectSymbols(fileNode);
        BuildProjectSymbols(fileNode, false);
        RemoveFromInvalidatedFiles(fileNode);
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void BuildProjectSymbols(SourceFile file) {
      BuildProjectSymbols(file, true);
    }

    /// <summary>
    /// Parses each included style sheet that is not a project file once, recording its lower-cased
    /// path, and merges its rules like a project file.
    /// </summary>
    private void AddIncludedStyleSheetsSymbols(SourceFile file) {
      if (file == null)
        return;
      IProjectElement project = file.Project;
      if (project == null)
        return;
      StringCollection includedStyleSheetFiles = file.IncludedStyleSheetFiles;
      if (includedStyleSheetFiles == null || includedStyleSheetFiles.Count == 0)
        return;
      foreach (String includedFile in includedStyleSheetFiles) {
        if (String.IsNullOrEmpty(includedFile))
          continue;
        ISourceFile fileNode = project.FindDiskFile(includedFile);
        if (fileNode != null)
          continue;
        String lowerCaseFile = includedFile.ToLower();
        if (OutSideStyleSheets.Contains(lowerCaseFile))
          continue;
        ParserBase cssParser = ParserServices.LanguageService.GetParserFromLanguageID("CSS");
        SourceFile parsedFile = cssParser.ParseFile(lowerCaseFile) as SourceFile;
        if (parsedFile != null) {
          OutSideStyleSheets.Add(lowerCaseFile);
          BuildProjectSymbols(parsedFile);
        }
      }
    }

    /// <summary>
    /// Regenerates the symbols for the element's disk file and searches each top element for a node
    /// with the element's first name range and kind.
    /// </summary>
    IElement ICanRestoreFromGeneratedSymbols.RestoreFromGeneratedSymbols(IElement element) {
      if (element == null || element.FirstFile == null)
        return null;
      IProjectElement project = this.Project;
      SourceFile file = project.FindDiskFile(element.FirstFile.Name) as SourceFile;
      
      if (file == null)
        return null;
      IElementCollection liteElements = GetSymbols(file);
      if (liteElements == null)
        return null;
      foreach (LanguageElement liteElement in liteElements) {
        LanguageElement node = LanguageElementRestorer.FindElement(liteElement, element.FirstNameRange, element.ElementType);
        if (node != null)
          return node;
      }
      return null;
    }
    private IElementCollection GetSymbols(SourceFile file) {
      bool addToRoot;
      return GetSymbols(file, out addToRoot);
    }
    
    /// <summary>
    /// Path.ChangeExtension replaces the last extension, e.g. Data.xsd becomes Data.Designer, and a
    /// file such as Data.Designer.cs matches as a prefix.
    /// </summary>
    private bool DesignerFileIsPresent(SourceFile file) {
      String filePath = file.FilePath;
      ISourceFileCollection allFiles = this.Project.GetAllFiles();
      String designerFullName = Path.ChangeExtension(filePath, STR_Designer);
      int allFilesCount = allFiles.Count;
      for (int i = 0; i < allFilesCount; i++) {
        SourceFile fileInProject = allFiles[i] as SourceFile;
        if (fileInProject == null)
          continue;
        if (String.IsNullOrEmpty(fileInProject.FilePath))
          continue;
        if (fileInProject.FilePath.StartsWith(designerFullName))
          return true;
      }
      return false;
    }

    /// <summary>
    /// The first matching kind wins: ASP.NET pages, CSS, HTML, XAML, schema files without a
    /// designer file, then resource and service files in web sites. Every non-code kind sets
    /// addToRoot; code files fall through.
    /// </summary>
    private IElementCollection GetSymbols(SourceFile file, out bool addToRoot) {
      addToRoot = false;
      if (file == null)
        return null;
      if (IsAspxFile(file)) {
        addToRoot = true;
        return GetAspxSymbols(file); 
      }
      if (IsCssFile(file)) {
        addToRoot = true;
        return GetCssSymbols(file); 
      }
      if (IsHtmlFile(file)) {
        addToRoot = true;
        return GetHtmlSymbols(file); 
      }
      if (IsXamlFile(file)) {
        addToRoot = true;
        return GetXamlSymbols(file); 
      }
      if (IsXsdFile(file) && !DesignerFileIsPresent(file)) {
        addToRoot = true;
        return GetXsdFileSymbols(file); 
      }
      if (NeedToGetResXFileSymbols(file)) {
        addToRoot = true;
        return GetResXFileSymbols(file);
      }
      if (NeedToGetWsdlFileSymbols(file)) {
        addToRoot = true;
        return GetWsdlFileSymbols(file);
      }
      return GetCodeFileSymbols(file); 
    }

    private bool IsXsdFile(SourceFile file) {
      return CheckExtension(file, ".xsd");
    }
    private bool IsResXFile(SourceFile file) {
      return CheckExtension(file, ".resx");
    }

    private bool IsWsdlFile(SourceFile file) {
      return CheckExtension(file, ".wsdl");
    }

    /// <summary>
    /// Resource files produce symbols only in web sites.
    /// </summary>
    private bool NeedToGetResXFileSymbols(SourceFile file) {
      ProjectElement project = this.Project as ProjectElement;
      return IsResXFile(file) && project != null && project.IsWebSite;
    }

    /// <summary>
    /// Service description files produce symbols only in web sites.
    /// </summary>
    private bool NeedToGetWsdlFileSymbols(SourceFile file) {
      ProjectElement project = this.Project as ProjectElement;
      return IsWsdlFile(file) && project != null && project.IsWebSite;
    }

    /// <summary>
    /// True when the file's document is the same object the document service returns here.
    /// </summary>
    private bool IsActiveDocument(SourceFile fileNode) {
      if (fileNode == null)
        return false;
      if (!ParserServices.HasDocumentServices)
        return false;
      IDocumentServices service = ParserServices.DocumentServices;
      IDocument document = service.GetIDocumentImplementor(String.Empty);
      return fileNode.Document != null && fileNode.Document == document;
    }

    /// <summary>
    /// Tells the document its macros were redefined and returns the document's file node.
    /// </summary>
    private SourceFile GetFileWithRedefinedMacros(IDocument document) {
      if (document == null)
        return null;
      document.MacrosRedefined();
      return document.FileNode as SourceFile;
    }

    /// <summary>
    /// Files needing a reload are taken again from their document. The active document, or any file
    /// when skipParsing is set, is used as it is, unless it was parsed without a project. Other
    /// files are parsed in opened-file mode when open, else with events skipped, falling back to
    /// the node itself.
    /// </summary>
    private SourceFile GetParsedFile(SourceFile fileNode, bool skipParsing) {
      if (fileNode == null)
        return null;
      if (fileNode.NeedReload && fileNode.Document != null) 
        return GetFileWithRedefinedMacros(fileNode.Document);
      if (skipParsing || IsActiveDocument(fileNode)) {
        if (fileNode.WasParsedWithNullProject && fileNode.Project != null) {
          fileNode.WasParsedWithNullProject = false;
          return GetFileWithRedefinedMacros(fileNode.Document);
        }
        return fileNode;
      }
      ParsingMode parsingMode = ParsingMode.SkipNoEvents;
      if (fileNode.IsOpened)
        parsingMode = ParsingMode.OpenedFile;
      SourceFile file = fileNode.GetParsedFile(parsingMode);
      if (file != null)
        return file;
      return fileNode;
    }

    /// <summary>
    /// Web-site files, ASP.NET pages and their code-behind are never filtered by build action;
    /// .accessor files always are.
    /// </summary>
    private bool CanCheckBuildAction(SourceFile file) {
      if (IsInsideWebSite(file) || IsAspxFile(file) || IsAspxCodeBehind(file))
        return false;
      if (IsAccessorFile(file))
        return true;
      return ParserServices.LanguageService.SupportsFileBuildAction(file);
    }

    private bool IsAccessorFile(SourceFile file) {
      return file != null && !String.IsNullOrEmpty(file.Name) && file.Name.EndsWith(".accessor");
    }

    private bool IsDllReference(String line) {
      return !String.IsNullOrEmpty(line) && line.EndsWith(".dll");
    }

    /// <summary>
    /// Example: Lib.dll becomes Lib_Accessor.dll, tried first as given and then as
    /// Obj\Debug\Lib_Accessor.dll under the project folder.
    /// </summary>
    private void ProcessAccessorLine(String line) {
      if (!IsDllReference(line))
        return;
      String dllName = Path.GetFileNameWithoutExtension(line);
      dllName = dllName + "_Accessor.dll";
      if (File.Exists(dllName)) {
        AddAssemblyReference(dllName);
        return;
      }
      String path = @"Obj\Debug\" + dllName;
      String baseDir = Path.GetDirectoryName((this.Project as ProjectElement).FilePath);
      path = Path.Combine(baseDir, path);
      if (!File.Exists(path))
        return;
      AddAssemblyReference(path);
    }

    /// <summary>
    /// Reads the accessor file line by line and adds an assembly reference for each .dll line.
    /// </summary>
    private void ProcessShadowFile(SourceFile file) {
      if (!IsAccessorFile(file))
        return;
      String fileName = file.Name;
      if(!File.Exists(fileName))
        return;
      String[] lines = File.ReadAllLines(fileName);
      if (lines == null)
        return;
      for (int i = 0; i < lines.Length; i++)
        ProcessAccessorLine(lines[i]);
    }

    private bool CanLoadFromCache(SourceFile parsedFile, out BinaryReader reader) {
      reader = null;
      if (CacheManager == null)
        return false;
      return CacheManager.CanLoadFromCache(parsedFile, out reader);
    }

    /// <summary>
    /// Replaces the file's entry with one built from cached elements and their stored reference
    /// hash.
    /// </summary>
    private void AddToFileReferenceCache(SourceFile proxy, IElementCollection liteElements, Hashtable hash, bool storeStrings) {
      if (proxy == null)
        return;
      Object file = FileTables[proxy];
      if (file != null)
        FileTables.Remove(proxy);
      FileReferencesCache fileRefCache = FileReferencesCache.Create(proxy, liteElements, hash, storeStrings);
      FileTables.Add(proxy, fileRefCache);
    }

    /// <summary>
    /// Bundles the file's symbols, reference hash, friend assemblies, xmlns entries and tag
    /// prefixes into one cache record. Fake files and misc projects are skipped, and any exception
    /// is swallowed.
    /// </summary>
    private void WriteFileSymbolsOnDisk(SourceFile proxy, IElementCollection fileSymbols) {
      try {
        if (proxy.IsFakeNode)
          return;
        if (CacheManager == null)
          return;
        FileReferencesCache fileRefCache = FileTables[proxy] as FileReferencesCache;
        FriendAssemblies friendAssemblies = _FriendAssemblyNamesList[proxy] as FriendAssemblies;
        XmlNamespaces legacyXmlns = _XmlNamespacesList[proxy] as XmlNamespaces;
        SourceCacheData data = new SourceCacheData();
        data.Symbols = fileSymbols;
        data.FileReferenceHash = fileRefCache.Hash;
        data.FriendAssemblyNames = friendAssemblies;
        data.Xmlns = legacyXmlns;
        data.TagPrefixes = _TagPrefixHash[proxy] as TagPrefixInfoDictionary;
        CacheManager.SaveDataToCache(proxy, data, KeepStrings);
      }
      catch { }
    }

    /// <summary>
    /// Loads the file's symbols from the disk cache and merges them like parsed ones. Per-file
    /// attribute and tag-prefix tables are restored first, and the flattened caches are reset.
    /// Returns false to make the caller parse.
    /// </summary>
    private bool TryLoadFileSymbols(SourceFile proxy) {
      BinaryReader reader = null;
      try {
        LogMessage("TryLoadFileSymbols");
        if (proxy == null || proxy.IsFakeNode || CacheManager == null || proxy.NeedReload) {
          LogMessage("proxy == null || proxy.IsFakeNode || CacheManager == null || proxy.NeedReload");
          return false;
        }
        // Set before the cache check, so on a false return it stays set; BuildProjectSymbols
        // clears it before parsing.
        LoadMembersOnDemand = true;
        if (!CanLoadFromCache(proxy, out reader)) {
          LogMessage("!CanLoadFromCache");
          return false;
        }
        bool storeStrings;
        SourceCacheData data;
        this.CacheManager.LoadDataFromCache(proxy, reader, out data, out storeStrings);
        
        if (data.FriendAssemblyNames != null && data.FriendAssemblyNames.Count != 0)
          _FriendAssemblyNamesList[proxy] = data.FriendAssemblyNames;
        if (data.Xmlns != null && data.Xmlns.Count != 0)
          _XmlNamespacesList[proxy] = data.Xmlns;
        _FriendAssemblyNamesCache = null;
        _XmlNamespacesCache = null;
        if (data.TagPrefixes != null && data.TagPrefixes.Count != 0)
          _TagPrefixHash[proxy] = data.TagPrefixes;
        if (data.Symbols == null || data.Symbols.Count == 0)
          LogMessage("No symbols loaded");
        else
          LogMessage("Loaded {0} symbols", data.Symbols.Count);
        AddToProjectSymbols(data.Symbols);
        AddToFileReferenceCache(proxy, data.Symbols, data.FileReferenceHash, storeStrings);
        AddMacros(proxy);
        reader.Close();
        
        OnProjectItemLoaded(proxy.Project as ProjectElement, proxy.Name);
        LoadMembersOnDemand = false;
        return true;
      } catch (Exception ex) {
        LogMessage(ex.Message);
        LogMessage(ex.Source);
        LogMessage(ex.StackTrace);
        Log.SendException(ex);
        if (reader != null)
          reader.Close();
        return false;
      }
    }

    /// <summary>
    /// Persists the project's defined macros under the project name.
    /// </summary>
    public void WriteProjectMacros() {
      ProjectElement project = this.Project as ProjectElement;
      if (project == null || CacheManager == null)
        return;
      CacheManager.WriteProjectMacros(project.Name, project.ValueDefines);
    }

    /// <summary>
    /// Persists the macro-call table under the project name.
    /// </summary>
    public void WriteMacrosCalls() {
      ProjectElement project = this.Project as ProjectElement;
      if (project == null || CacheManager == null)
        return;
      CacheManager.WriteMacrosCalls(project.Name, _MacroCallsFilePaths);
    }

    /// <summary>
    /// Replaces the macro-call table with the persisted one.
    /// </summary>
    public void ReadMacrosCalls() {
      ProjectElement project = this.Project as ProjectElement;
      if (project == null || CacheManager == null)
        return;
      _MacroCallsFilePaths = CacheManager.ReadMacrosCalls(project.Name);
    }

    public String[] ReadProjectMacros() {
      ProjectElement project = this.Project as ProjectElement;
      if (project == null || CacheManager == null)
        return null;
      return CacheManager.ReadProjectMacros(project.Name);
    }


    public Dictionary<string, object> ReadProjectMacrosWithValues() {
      ProjectElement project = this.Project as ProjectElement;
      if (project == null || CacheManager == null)
        return null;
      return CacheManager.ReadProjectMacrosDictionary(project.Name);
    }


    [EditorBrowsable(EditorBrowsableState.Never)]
    public void BuildProjectSymbols(SourceFile file, bool checkIfInvalidated) {
      BuildProjectSymbols(file, checkIfInvalidated, false);
    }

    /// <summary>
    /// Writes only when a profiling service exists and asks for disk logging; each line is flushed
    /// at once.
    /// </summary>
    private void LogMessage(string msg, params object[] args) {
      if (!ParserServices.HasProfilingService)
        return;
      IProfilingService profilingService = ParserServices.ProfilingService;
      if (profilingService.LogToDisk) {
	      DevExpress.SolriNex.Diagnostics.DiskLogManager.SendLine("ProjectSourceModelCacheLog", msg, args);
  	    DevExpress.SolriNex.Diagnostics.DiskLogManager.Flush("ProjectSourceModelCacheLog");
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void BuildProjectSymbols(SourceFile file, bool checkIfInvalidated, bool skipCache) {
      BuildProjectSymbols(file, checkIfInvalidated, skipCache, false);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void BuildProjectSymbols(SourceFile file, bool checkIfInvalidated, bool skipCache, bool skipParsing) {
      if (file == null || (checkIfInvalidated && InvalidatedFiles.Contains(file)))
        return;
      LogMessage("BuildProjectSymbols for {0}", file.Name);
      // For files subject to build action, content .accessor files add their assemblies and
      // anything not compiled is skipped.
      if (CanCheckBuildAction(file)) {
        LogMessage("LoadBuildAction: {0}", file.LoadBuildAction);
        if (file.LoadBuildAction == SourceFileBuildAction.Content) {
          LogMessage("ProcessShadowFile");
          ProcessShadowFile(file);
        }
        if (file.LoadBuildAction != SourceFileBuildAction.Compile) {
          LogMessage("LoadBuildAction != Compile");
          return;
        }
      }
      lock (this) {
        this.Converter.CleanCaches();
        try {
          try {
            // A stale file that is not open is released and reread from disk before use.
            if (file.SymbolsInvalidated && !file.IsOpened) {
              LogMessage("file.SymbolsInvalidated && !file.IsOpened");
              this.Project.ReleaseDiskFile(file);
              this.Project.SynchronizeDiskFile(file.Name, null);
            }
            // A web.config change drops the parsed configuration so it is read again on next use.
            if (WebConfigInfo.IsWebConfigFile(file)) {
              LogMessage("WebConfigFile");
              _WebConfigInfo = null;
            }
            // The first file after a clear seeds the root namespace and default symbols, so later
            // merges can find them.
            if (_ProjectSymbols == null || _ProjectSymbols.Count == 0) {
              LogMessage("Building Root Namespace");
              BuildRootNamespaceIfNeeded();
              BuildDefaultProjectSymbols();
            }
            bool addParsedFileToCache = false;
            if (skipCache || !TryLoadFileSymbols(file)) {
              LogMessage("Parsing file");
              LogMessage("skipCache: {0}", skipCache);
              LoadMembersOnDemand = false;
              // Captured before parsing so the file's old macro-call mappings can be removed
              // afterwards.
              List<String> macrosCalls = file.MacrosCalls;
              SourceFile parsedFile = GetParsedFile(file, skipParsing);
              if (parsedFile != null) {
                LogMessage("parsedFile != null");
                bool addAsRoot;
                IElementCollection symbols = GetSymbols(parsedFile, out addAsRoot);
                IElementCollection liteSymbols = ConvertToLiteElement(symbols, parsedFile);
                if (liteSymbols == null || liteSymbols.Count == 0)
                  LogMessage("No symbols parsed");
                else
                  LogMessage("Parsed {0} symbols", liteSymbols.Count);
                AddToProjectSymbols(liteSymbols);
                AddToFileReferencesCache(file, parsedFile, liteSymbols, addAsRoot);
                RemoveFilePathsForMacroCalls(macrosCalls, file.Name);
                AddMacros(parsedFile);
                // Attribute and tag-prefix tables must be filled before WriteFileSymbolsOnDisk,
                // which reads them for the same file.
                ProcessGlobalAttributes(file, liteSymbols);
                AddAspxTagPrefixes(file, parsedFile);
                addParsedFileToCache = true;
                SetRootNamespaceParentIfNeeded(liteSymbols);
                WriteFileSymbolsOnDisk(file, liteSymbols);
                AddIncludedStyleSheetsSymbols(file);
              }
            }
            // The file is marked built even when no parsed file was produced.
            file.SymbolsInvalidated = false;
            file.SymbolsBuilt = true;
            if (addParsedFileToCache)
              OnProjectItemParsed(file.Project as ProjectElement, file.Name);
          }
          catch (Exception Ex) {
            LogMessage(Ex.Message);
            LogMessage(Ex.Source);
            LogMessage(Ex.StackTrace);
          }
        } finally {
          this.Project.ReleaseDiskFile(file);
          Converter.CleanCaches();
        }
      }
    }
    /// <summary>
    /// Reparents each converted top-level element to the stored root namespace element, when the
    /// project has one.
    /// </summary>
    private void SetRootNamespaceParentIfNeeded(IElementCollection convertedLiteSymbols) {
      if (convertedLiteSymbols == null)
        return;
      String rootNamespace = GetRootNamespaceName(this.Project as IElement);
      if (String.IsNullOrEmpty(rootNamespace))
        return;
      IElement rootNamespaceElement = ProjectSymbols[rootNamespace] as IElement;
      if (rootNamespaceElement == null)
        return;
      foreach (IElement element in convertedLiteSymbols) {
        IElementModifier modifier = element as IElementModifier;
        if (modifier != null)
          modifier.SetParent(rootNamespaceElement);
      }
    }
    /// <summary>
    /// Non-LanguageElements and failed conversions are dropped; each result is parented to the
    /// parsed file.
    /// </summary>
    private IElementCollection ConvertToLiteElement(IElementCollection symbols, SourceFile parsedFile) {
      if (symbols == null || symbols.Count == 0)
        return IElementCollection.Empty;
      int count = symbols.Count;
      IElementCollection convertedSymbols = new IElementCollection();
      for (int i = 0; i < count; i++) {
        LanguageElement element = symbols[i] as LanguageElement;
        if (element != null) {
          LiteElement liteElement = ConvertToLiteElement(element);
          if (liteElement != null) {
            liteElement.SetParent(parsedFile);
            convertedSymbols.Add(liteElement);
          }
        }
      }
      return convertedSymbols;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override void BuildProjectSymbols() {
      lock (this) {
        if (_ProjectSymbolsBuilt)
          return;
        try {
          ClearProjectSymbols();
          BuildRootNamespaceIfNeeded();
          BuildDefaultProjectSymbols();
          NodeList fileList = (this.Project as ProjectElement).AllFiles;
          if (fileList == null)
            return;
          int count = fileList.Count;
          for (int i = 0; i < count; i++) {
            SourceFile file = fileList[i] as SourceFile;
            BuildProjectSymbols(file);
          }
        } finally {
          _ProjectSymbolsBuilt = true;
          OnFarCacheInSync();
        }
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ClearProjectSymbols() {
      lock (this) {
        if (_ProjectSymbols != null) {
          _ProjectSymbols.Clear();
          _ProjectSymbols = null;
        }
        if (_FileTables != null) {
          _FileTables.Clear();
          _FileTables = null;
        }
        if (_RootElements != null) {
          _RootElements.Clear();
          _RootElements = null;
        }
        if (_InvalidatedFiles != null) {
          _InvalidatedFiles.Clear();
          _InvalidatedFiles = null;
        }
        if (AspBaseClasses != null) {
          _AspBaseClasses.Clear();
          _AspBaseClasses = null;
        }
        if (_CssStylesCache != null) {
          _CssStylesCache.Clear();
          _CssStylesCache = null;
        }
        if (_OutSideStyleSheets != null) {
          _OutSideStyleSheets.Clear();
          _OutSideStyleSheets = null;
        }
        _ProjectSymbolsBuilt = false;
        _ExtensionsCache.Clear();
        ClearResolvingCache();
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ClearProjectSymbols(SourceFile proxy) {
      lock (this) {
        _ExtensionsCache.Clear();
        if (proxy == null)
          return;
        _FileVersionIsActual = IsActualCacheVersion(proxy);
        if (_TagPrefixHash.ContainsKey(proxy))
          _TagPrefixHash.Remove(proxy);
        if (_XmlNamespacesList != null && _XmlNamespacesList.Contains(proxy))
          _XmlNamespacesList.Remove(proxy);
        if (_FriendAssemblyNamesList != null && _FriendAssemblyNamesList.Contains(proxy))
          _FriendAssemblyNamesList.Remove(proxy);

        FileTables.Remove(proxy);
        ICollection keys = ProjectSymbols.Keys;
        object[] keyArray = new object[keys.Count];
        keys.CopyTo(keyArray, 0);
        Hashtable toRemove = new Hashtable();
        for (int i = 0; i < keyArray.Length; i++) {
          object key = keyArray[i];
          LiteElement symbol = ProjectSymbols[key] as LiteElement;
          if (symbol != null)
            if (IsContainedIn(symbol, proxy))
              toRemove.Add(key, symbol);
        }
        foreach (DictionaryEntry entry in toRemove) {
          if (RemoveSymbol(proxy, entry.Key, entry.Value as LiteElement)) {
            RemoveFromMembersManagerIfNeeded(entry.Value as ICachedMemberType);
            ProjectSymbols.Remove(entry.Key);
          }
          
        }
        RemoveCssStyles(proxy);
        RemoveFromInvalidatedFiles(proxy);
        RemoveFileFromDiscCache(proxy);
        ClearResolvingCache();
        _FileVersionIsActual = true;
      }
    }

    /// <summary>
    /// Misc projects have no members manager entries.
    /// </summary>
    private void RemoveFromMembersManagerIfNeeded(ICachedMemberType cachedType) {
      if (cachedType == null)
        return;
      ProjectElement project = this.Project as ProjectElement;
      if (project == null)
        return;
      if (project.IsMiscProject)
        return;
      MembersManager.RemoveType(cachedType);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void InvalidateProjectSymbols(SourceFile fileNode) {
      AddToInvalidatedFiles(fileNode);
    }

    /// <summary>
    /// Works on the project's disk-file proxy; an already flagged file is left alone. Custom tool
    /// output is synced at once.
    /// </summary>
    private void AddToInvalidatedFiles(SourceFile fileNode) {
      if (fileNode == null)
        return;
      SourceFile proxy = this.Project.FindDiskFile(fileNode) as SourceFile;
      if (proxy == null)
        return;
      if (proxy.SymbolsInvalidated)
        return;
      lock (this) {
        if (!InvalidatedFiles.Contains(proxy)) {
          InvalidatedFiles.Add(proxy, proxy);
          proxy.SymbolsInvalidated = true;
          proxy.SymbolsBuilt = false;
        }
      }
      if(proxy.IsCustomToolOutput)
        SyncProjectSymbols();
    }

    /// <summary>
    /// Clears the stale flag only when the proxy was queued.
    /// </summary>
    private void RemoveFromInvalidatedFiles(SourceFile fileNode) {
      if (fileNode == null)
        return;
      SourceFile proxy = this.Project.FindDiskFile(fileNode) as SourceFile;
      if (proxy == null)
        return;
      lock (this) {
        if (_InvalidatedFiles == null)
          return;
        if (_InvalidatedFiles.Contains(proxy)) {
          _InvalidatedFiles.Remove(proxy);
          proxy.SymbolsInvalidated = false;
        }
      }
    }

    /// <summary>
    /// Searches referenced assemblies only, not project symbols.
    /// </summary>
    public IElement FindElementByFullName(String fullName, bool caseSensitive) {
      return FindElementByFullName(fullName, true, caseSensitive);
    }

    public IElement FindElementByFullName(String fullName, bool cache, bool caseSensitive) {
      return FindElementByFullName(fullName, cache, caseSensitive, true);
    }

    /// <summary>
    /// Returns the first match, in reference order, that is visible from the project's imports.
    /// </summary>
    public IElement FindElementByFullName(String fullName, bool cache, bool caseSensitive, bool complete) {
      if (fullName == null || fullName.Length == 0)
        return null;
      AssemblyReferenceCollection assemblies = this.Assemblies;
      if (assemblies == null || assemblies.Count == 0)
        return null;
      int count = assemblies.Count;
      for (int i = 0; i < count; i++) {
        AssemblyReference assembly = assemblies[i];
        if (assembly != null) {
          IElement element = assembly.FindElementByFullName(fullName, cache, caseSensitive, complete);
          if (element != null && SourceTreeResolver.IsVisibleFromImports(this.Project, element))
            return element;
        }
      }
      return null;
    }

    /// <summary>
    /// Delegates to the element's assembly model; elements without one are left as they are.
    /// </summary>
    public void CompleteElement(IElement element, bool full) {
      IAssemblyModel assemblyModel = GetAssemblyModel(element);
      if (assemblyModel != null)
        assemblyModel.CompleteElement(element, full);
    }

    public void CompleteElementIfNeeded(IElement element) {
      IAssemblyModel assemblyModel = GetAssemblyModel(element);
      if (assemblyModel != null)
        assemblyModel.CompleteElementIfNeeded(element);
    }

    /// <summary>
    /// Finds the stored lightweight element for a parsed one. Lightweight elements and elements
    /// without files come back unchanged. For a namespace the search point is the start of the last
    /// segment, e.g. A.B ending at offset 14 gives 14 - 2 + 1 = 13.
    /// </summary>
    public IElement FindElementInSnapshotStructure(IElement element) {
      if (element == null)
        return null;
      if (element is LiteElement)
        return element;
      if (element.Files == null || element.Files.Count == 0)
        return element;

      ISourceFile file = element.FirstFile;
      file = GetSourceFileProxy(file);
      TextRange nameRange = TextRange.Empty;
      if (element.NameRanges != null && element.NameRanges.Count > 0)
        nameRange = element.FirstNameRange;
      TextPoint namePoint;
      // Hack for nested namespaces
      if (element is Namespace) {
        String fullName = element.FullName;
        fullName = SourceModelUtils.ReplaceAccessOperators(fullName);
        int index = fullName.LastIndexOf(STR_NameSeparator[0]);
        SourcePoint end = element.FirstNameRange.End;
        namePoint = new TextPoint(end.Line, end.Offset - (fullName.Length - index) + 1);
      } else 
      namePoint = nameRange.Start;
      return FindElementInSnapshotStructure(file, element, namePoint);
    }

    /// <summary>
    /// Yields the file's cached top-level elements, then the root-element parts that belong to the
    /// file.
    /// </summary>
    private IEnumerable<IElement> GetFileSnapshot(String fileName, bool syncProjectSymbols) {
      if (fileName == null || fileName.Length == 0)
        yield break;
      IEnumerable<IElement> rootElements = CollectFileRootElements(fileName);
      if (rootElements != null) {
        foreach (IElement child in rootElements)
          yield return child;
      }
      if (_RootElements == null || _RootElements.Count == 0)
        yield break;
      rootElements = CollectFileSnapshotList(fileName, _RootElements, syncProjectSymbols);
      if (rootElements == null)
        yield break;
      foreach (IElement child in rootElements)
        yield return child;
      yield break;
    }

    /// <summary>
    /// Syncing is disabled while the iteration runs so the tables are not rebuilt under it, and
    /// re-enabled in finally when iteration ends or is disposed. Being an iterator, none of this
    /// runs until enumeration starts.
    /// </summary>
    private IEnumerable<IElement> GetFileEnumerator(String fileName, bool syncProjectSymbols, IElementFilter filter) {
      if (fileName == null || fileName.Length == 0)
        yield break;
      if (syncProjectSymbols)
        SyncProjectSymbols();
      DisableSymbolsSync();
      try {
        IEnumerable<IElement> rootElements = CollectFileRootElements(fileName);
        if (rootElements != null) {
          rootElements = GetFileEnumerator(fileName, rootElements);
          foreach (IElement element in rootElements) {
            if (filter != null)
              if (!filter.Apply(element))
                continue;
            yield return element;
          }
        }
        if (_RootElements == null || _RootElements.Count == 0)
          yield break;
        IElementCollection elements = _RootElements.ToIElementCollection();
        rootElements = GetFileEnumerator(fileName, elements.GetEnumerable());
        if (rootElements != null) {
          foreach (IElement element in rootElements) {
            if (filter != null)
              if (!filter.Apply(element))
                continue;
            yield return element;
          }
        }
      } finally {
        EnableSymbolsSync();
      }
    }

    private IElementCollection GetFileSnapshotList(String fileName, bool syncProjectSymbols) {
      if (fileName == null || fileName.Length == 0)
        return null;
      IElementCollection result = new IElementCollection();
      IEnumerable<IElement> array = GetFileSnapshot(fileName, syncProjectSymbols);
      if (array != null) {
        foreach (IElement element in array)
          result.Add(element);
      }
      return result;
    }

    /// <summary>
    /// Namespaces and types are looked up in the extension cache; other elements give null.
    /// </summary>
    private IElementCollection FindExtensionMethodsInElement(IElement element, String name, bool isCaseSensitive) {
      INamespaceElement namespaceElem = element as INamespaceElement;
      if (namespaceElem != null)
        return _ExtensionsCache.Get(namespaceElem, name, isCaseSensitive);
      ITypeElement typeElem = element as ITypeElement;
      if (typeElem != null)
        return _ExtensionsCache.Get(typeElem, name, isCaseSensitive);
      return null;
    }

    /// <summary>
    /// Only root types are searched; root namespaces are skipped.
    /// </summary>
    private IElementCollection FindExtensionMethodsInRootElements(String name, bool isCaseSensitive) {
      if (RootElements == null || RootElements.Count == 0)
        return null;
      IElementCollection result = new IElementCollection();
      foreach (IElement element in RootElements) {

        INamespaceElement namespaceElem = element as INamespaceElement;
        if (namespaceElem != null)
          continue;
        IElementCollection methodList = FindExtensionMethodsInElement(element, name, isCaseSensitive);
        if (methodList != null && methodList.Count > 0)
          result.AddRange(methodList);
      }
      return result;
    }

    public IElementCollection GetFileSnapshotList(String fileName) {
      return GetFileSnapshotList(fileName, true);
    }

    public IElementCollection GetFileSnapshotListWithoutCacheSync(String fileName) {
      return GetFileSnapshotList(fileName, false);
    }

    public IEnumerable<IElement> GetFileSnapshot(String fileName) {
      return GetFileSnapshot(fileName, true);
    }

    public IEnumerable<IElement> GetFileEnumerator(String fileName) {
      return GetFileEnumerator(fileName, true, null);
    }

    public IEnumerable<IElement> GetFileEnumerator(String fileName, IElementFilter filter) {
      return GetFileEnumerator(fileName, true, filter);
    }

    public void RemoveUnusedData() {
      RemoveUnusedData(false);
    }

    public void RemoveUnusedData(bool skipTimeCheck) {
      RemoveCacheManager(skipTimeCheck);
    }

    /// <summary>
    /// A null name searches root types only in projects without a root namespace; otherwise it must
    /// be a key in ProjectSymbols.
    /// </summary>
    public IElementCollection FindExtensionMethodsInsideProject(String fullName, String name, bool isCaseSensitive) {
      if (fullName == null) {
        if (this.Project != null && !this.Project.SupportsRootNamespace)
          return FindExtensionMethodsInRootElements(name, isCaseSensitive);
        return null;
      }
      if (!this.ProjectSymbols.Contains(fullName))
        return null;
      IElement element = ProjectSymbols[fullName] as IElement;
      return FindExtensionMethodsInElement(element, name, isCaseSensitive);
    }

    /// <summary>
    /// Searches a copy of the references, so changes during the search do not affect it.
    /// </summary>
    public IElementCollection FindExtensionMethodsInsideAssemblies(String nameSpace, String name, bool isCaseSensitive) {
      IElementCollection result = new IElementCollection();
      AssemblyReference[] array = this.Assemblies.ToArray();
      int count = array.Length;
      for (int i = 0; i < count; i++) {
        AssemblyReference assembly = array[i];
        if (assembly == null)
          continue;
        IElementCollection methods = assembly.FindExtensionMethods(nameSpace, name, isCaseSensitive);
        if (methods != null && methods.Count > 0)
          result.AddRange(methods);
      }
      return result;
    }

    /// <summary>
    /// Returns null before any symbol was built.
    /// </summary>
    public IElementCollection GetAllTypes() {
      if (_ProjectSymbols == null)
        return null;
      ICollection values = _ProjectSymbols.Values;
      if (values == null)
        return null;
      IElementCollection types = new IElementCollection();
      IEnumerator enumerator = values.GetEnumerator();
      while (enumerator.MoveNext()) {
        IElement element = enumerator.Current as IElement;
        if (element != null && IsTypeSymbol(element))
          types.Add(element);
      }
      return types;
    }

    /// <summary>
    /// Null for misc projects; created on first use otherwise.
    /// </summary>
    internal SourceCacheManager CacheManager {
      get {
        ProjectElement project = this.Project as ProjectElement;
        if (project == null || project.IsMiscProject)
          return null;
        if (_CacheManager == null)
          _CacheManager = new SourceCacheManager(project);
        return _CacheManager;
      }
    }
    private LiteConverter Converter {
      get {
        if (_Converter == null)
          _Converter = new LiteConverter();
        return _Converter;
      }
    }

    private Hashtable InvalidatedFiles {
      get {
        if (_InvalidatedFiles == null)
          _InvalidatedFiles = new Hashtable();
        return _InvalidatedFiles;
      }
    }
    private LiteElementCollection RootElements {
      get {
        if (_RootElements == null)
          _RootElements = new LiteElementCollection();
        return _RootElements;
      }
    }

    private WebConfigInfo WebConfigInfo {
      get {
        if (_WebConfigInfo == null)
          BuildWebConfigInfo();
        return _WebConfigInfo;
      }
    }

    private StringCollection OutSideStyleSheets {
      get {
        if (_OutSideStyleSheets == null)
          _OutSideStyleSheets = new StringCollection();
        return _OutSideStyleSheets;
      }
    }

    /// <summary>
    /// Flattens every file's friend assemblies, resolving pending names first, and caches the array
    /// until a file's attributes change.
    /// </summary>
    public override string[] FriendAssemblyNames {
      get {
        lock (this) {
          if (_FriendAssemblyNamesCache != null)
            return _FriendAssemblyNamesCache;
          if (_FriendAssemblyNamesList == null)
            return new string[0];
          ArrayList friendAssemblyNames = new ArrayList();
          foreach (object friendAssembliesObject in _FriendAssemblyNamesList.Values) {
            FriendAssemblies friendAssemblies = friendAssembliesObject as FriendAssemblies;
            if (friendAssemblies != null) {
              ResolveUnresolvedFriendAssemblies(friendAssemblies);
              if (friendAssemblies.FriendAssembliesNames != null)
                friendAssemblyNames.AddRange(friendAssemblies.FriendAssembliesNames);
            }
          }
          _FriendAssemblyNamesCache = (string[])friendAssemblyNames.ToArray(typeof(string));
          return _FriendAssemblyNamesCache;
        }
      }
    }

    public bool IsCaseSensitive {
      get {
        return _IsCaseSensitive;
      }
    }

    /// <summary>
    /// Created on first use with the cache manager, which is null in misc projects.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public TypeMembersManager MembersManager {
      get {
        if (_MembersManager == null)
          _MembersManager = new TypeMembersManager(CacheManager);
        return _MembersManager;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool KeepMethods {
      get {
        return _KeepMethods;
      }
      set {
        _KeepMethods = value;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public static bool UseSeparateMembersStorage {
      get {
        return _UseSeparateMembersStorage;
      }
      set {
        _UseSeparateMembersStorage = value;
      }
    }

    /// <summary>
    /// Static, so setting it affects every cache instance.
    /// </summary>
    public static bool LoadMembersOnDemand {
      get {
        return _LoadMembersOnDemand;
      }
      set {
        _LoadMembersOnDemand = value;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool KeepStrings {
      get {
        return _KeepStrings;
      }
      set {
        _KeepStrings = value;
      }
    }

    public AssemblyReferenceCollection Assemblies {
      get {
        if (_Assemblies == null)
          _Assemblies = new AssemblyReferenceCollection();
        return _Assemblies;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public HybridObjectStorage ProjectSymbols {
      get {
        if (_ProjectSymbols == null)
          _ProjectSymbols =  new HybridObjectStorage();
        return _ProjectSymbols;
      }
    }

    /// <summary>
    /// Created with the cache's case sensitivity.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public Hashtable AspBaseClasses {
      get {
        if (_AspBaseClasses == null) 
          _AspBaseClasses = HashtableUtils.CreateHashtable(IsCaseSensitive);
        return _AspBaseClasses;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public ICollection AspBaseClassesNames {
      get {
        if (_AspBaseClasses == null) 
          return null;
        return _AspBaseClasses.Keys;
      }
    }

    /// <summary>
    /// Returns a copy, so callers cannot change the root list.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public IElementCollection RootProjectSymbols {
      get {
        if (_RootElements == null)
          return IElementCollection.Empty;
        IElementCollection result = new IElementCollection();
        result.AddRange(_RootElements);
        return result;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public Hashtable FileTables {
      get {
        if (_FileTables == null)
          _FileTables = new Hashtable();
        return _FileTables;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public CssStyleCollection CssStyles {
      get {
        if (_CssStylesCache == null)
          _CssStylesCache = new CssStyleCollection();
        return _CssStylesCache;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public AssemblyReference CoreAssembly {
      get {
        return _CoreAssembly;
      }
    }
    
    /// <summary>
    /// Disposing the writer also closes the stream; exceptions are logged, not thrown.
    /// </summary>
    public static void Write(Stream stream, IElementCollection elements) {
      try {
        using (BinaryWriter writer = new BinaryWriter(stream))
          Write(writer, elements);
      } catch (Exception e) {
        Log.SendException("Exception during project cache saving ", e);
      }
    }
    
    /// <summary>
    /// Writes the members stream first and the main element stream after it.
    /// </summary>
    public static void Write(BinaryWriter writer, IElementCollection elements) {
      MemoryStream membersStream = new MemoryStream();
      BinaryWriter membersWriter = new BinaryWriter(membersStream);
      using (MemoryStream mainStream = new MemoryStream()) {
        LiteDataWriter liteWriter = new LiteDataWriter(mainStream, membersWriter);
        WriteElements(liteWriter, elements);
        liteWriter.WriteTable();
        Stream stream = writer.BaseStream;
        membersStream.WriteTo(stream);
        mainStream.WriteTo(stream);
        liteWriter.Flush();
      }
    }

    /// <summary>
    /// Writes a count, then each element; a null collection writes 0.
    /// </summary>
    private static void WriteElements(LiteDataWriter writer, IElementCollection elements) {
      int count = elements != null ? elements.Count : 0;
      writer.Write(count);
      if (count == 0)
        return;
      foreach (IElement element in elements) {
        LiteElement liteElement = element as LiteElement;
        liteElement.Write(writer);
      }
    }
    
    /// <summary>
    /// Disposing the reader also closes the stream; exceptions are logged and give null.
    /// </summary>
    public static IElementCollection Read(Stream stream, ProjectElement project, SourceFile parsedFile) {
      try {
        using (BinaryReader reader = new BinaryReader(stream))
          return Read(reader, project, parsedFile);
      } catch (Exception e) {
        DevExpress.SolriNex.Diagnostics.Core.Log.SendException("Exception during project cache loading ", e);
        return null;
      }
    }
    
    /// <summary>
    /// The criterion always returns true, so every tracked type releases its members.
    /// </summary>
    public void ReleaseMembers() {
      MembersReleaseCriteria releaseCriteria = delegate(ICachedMemberType type, IPriority priority, long ticks) { return true; };
      MembersManager.ReleaseUnusedMembers(releaseCriteria);
    }

    /// <summary>
    /// The reader is given the type's files; exceptions are logged and give null.
    /// </summary>
    internal static IElementCollection Read(Stream stream, ProjectElement project, ITypeElement type, SourceFile parsedFile) {
      try {
        using (BinaryReader reader = new BinaryReader(stream)) {
          LiteDataReader liteReader = new LiteDataReader(reader.BaseStream, reader, project, type.Files);
          liteReader.ReadTable();
          return ReadElements(liteReader, parsedFile);
        }
      } catch (Exception e) {
        DevExpress.SolriNex.Diagnostics.Core.Log.SendException("Exception during project cache loading ", e);
        return null;
      }
    }

    /// <summary>
    /// Case-sensitive name match; -1 when absent.
    /// </summary>
    internal static int GetFileIndex(ISourceFileCollection files, SourceFile proxy) {
      if (files == null || proxy == null)
        return -1;
      int count = files.Count;
      for (int i = 0; i < count; i++) {
        ISourceFile localProxy = files[i];
        if (String.Compare(localProxy.Name, proxy.Name, false) == 0)
          return i;
      }
      return -1;
    }

    public void RemoveFilePathsForMacroCalls(List<String> macrosCalls, String fileName) {
      if (_MacroCallsFilePaths == null)
        return;
      _MacroCallsFilePaths.Remove(macrosCalls, fileName);
    }

    public Hashtable GetProjectSymbols(bool isCaseSensitive) {
      if (_ProjectSymbols == null)
        return null;
      return _ProjectSymbols.GetHashTable(isCaseSensitive);
    }

    /// <summary>
    /// Reads the table first, then the elements, parenting each to the parsed file when one is
    /// given.
    /// </summary>
    public static IElementCollection Read(BinaryReader reader, ProjectElement project, SourceFile parsedFile) {
      LiteDataReader liteReader = new LiteDataReader(reader.BaseStream, reader, project);
      liteReader.ReadTable();
      return ReadElements(liteReader, parsedFile);
    }

    public List<string> GetMacroCallFiles(string name) {
      if (_MacroCallsFilePaths == null)
        return null;
      return _MacroCallsFilePaths[name];
    }
    #region Members Manager

    public void WriteMembers(ITypeElement type, NodeList list, BinaryWriter writer) {
      if (CacheManager == null)
        return;
      CacheManager.SaveMembersInSeparateStream(type, list as IMemberElementCollection, writer);
    }

    public NodeList ReadMembers(ITypeElement type, BinaryReader reader) {
      if (CacheManager == null)
        return null;
      return CacheManager.ReadMembersFromSeparateStream(type, reader);
    }

    #endregion

    /// <summary>
    /// Reads a count, then that many elements; null elements are skipped.
    /// </summary>
    private static IElementCollection ReadElements(LiteDataReader reader, SourceFile parsedFile) {
      IElementCollection result = new IElementCollection();
      int count = reader.ReadInt32();
      for (int i = 0; i < count; i++) {
        LiteElement element = LiteElement.Read(reader, parsedFile);
        if (element != null) {
          if (parsedFile != null)
            element.SetParent(parsedFile);
          result.Add(element);
        }
      }
      return result;
    }

    /// <summary>
    /// Selects elements treated as server-side: server control elements, any form element, elements
    /// with inline script code, and elements with runat set to server in any case.
    /// </summary>
    private class ServerControlFilter : ElementFilterBase {
      private bool ContainsScriptCode(HtmlElement element) {
        if (element == null)
          return false;
        int count = element.Attributes.Count;
        for (int i = 0; i < count; i++) {
          HtmlAttribute attr = element.Attributes[i];
          if (attr.ScriptCode != null && attr.ScriptCode.Count > 0)
            return true;
        }
        return false;
      }

      private bool HasRunAtServer(HtmlElement element) {
        if (element == null)
          return false;
        HtmlAttribute runAtAttr = element.Attributes["runat"];
        if (runAtAttr == null || String.IsNullOrEmpty(runAtAttr.Value))
          return false;
        return runAtAttr.Value.ToLower() == "server";
      }

      public override bool Apply(IElement element) {
        if (element == null)
          return false;
        if (element is ServerControlElement)
          return true;
        if (!(element is HtmlElement))
          return false;
        return String.Compare(element.Name, "form", true) == 0 || ContainsScriptCode(element as HtmlElement) || HasRunAtServer(element as HtmlElement);
      }
    }
  }

}
