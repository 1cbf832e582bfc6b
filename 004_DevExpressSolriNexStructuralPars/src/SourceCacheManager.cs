/*
 * Stores and reloads cached parse results for source files in a two-file cache store (storage plus
 * index) kept under the project's storage folder, or the temp folder when there is no project. For
 * each source file, SaveDataToCache writes a signature followed by fixed sections in one order,
 * and LoadDataFromCache reads them back in that same order after CanLoadFromCache has checked the
 * signature. Type members are saved per source file in separate entries named from the type, file
 * and range. A member's children are saved under hashed names. Project macros and macro calls are
 * saved under hashed project names. Every public entry point records the access time and reopens
 * the store if ReleaseUnusedData has closed it.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;

using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Common.Collections;
using DevExpress.SolriNex.StructuralParser.Language;
using DevExpress.SolriNex.StructuralParser.Language.Preprocessing;
using DevExpress.SolriNex.Analysis.Framework;

namespace DevExpress.SolriNex.StructuralParser
{
	public class SourceCacheManager: IFileCacheProvider, IAccessTimeInfoCollector
	{
		#region constants
    private const string STR_IndexFileName = "Index.dat";
    private const string STR_StorageFileName = "Storage.dat"; 
    /// <summary>
    /// Suffix added to the project name before hashing, so the macros entry and the macro-calls
    /// entry (which hashes the bare project name) get different cache names.
    /// </summary>
    private const string STR_ProjectMacros = "PM";
		#endregion

    #region private fields
    /// <summary>
    /// Null after ReleaseUnusedData; UpdateAccessInfo recreates it, which is why each public method
    /// calls UpdateAccessInfo before touching the store.
    /// </summary>
    private CacheFileSystem _CacheFileSystem;
    private ProjectElement _Project;
    private string _BaseStoragePath;
    /// <summary>
    /// Ticks of the last call through any public entry point; CanReleaseData measures idle time
    /// from it.
    /// </summary>
    private long _LastAccessTime;
    /// <summary>
    /// Static, so it is shared by every instance: it serialises the methods that set the static
    /// ProjectSourceModelCache.UseSeparateMembersStorage flag and then read or write with it.
    /// </summary>
    private static readonly object _StorageSwitchLock = new object();
		#endregion
    #region constructor
    /// <summary>
    /// A null project falls back to the temp folder. The folder must exist and the store must be
    /// open before the first read or write, so these two calls come first.
    /// </summary>
    public SourceCacheManager(ProjectElement project)
		{
      _Project = project;
      if (project != null)
        _BaseStoragePath = project.GetStorageBasePath();
      else
        _BaseStoragePath = System.IO.Path.GetTempPath();

      CreateStorageFoldersIfNeeded();
      InitializeCacheFileSystem();

			// Update info
			UpdateAccessInfo(DateTime.UtcNow.Ticks);
		}
		#endregion

    #region cache file system
    private void InitializeCacheFileSystem()
		{
      _CacheFileSystem = new CacheFileSystem(
        Path.Combine(_BaseStoragePath, STR_StorageFileName),
        Path.Combine(_BaseStoragePath, STR_IndexFileName));
    }
    #endregion
    /// <summary>
    /// Writes the Info file (project name, line break, project path) only when the folder is newly
    /// created, so an existing folder's Info file is left as it is.
    /// </summary>
    private void CreateStorageFoldersIfNeeded()
		{
      if (string.IsNullOrEmpty(_BaseStoragePath))
        return;

      if (!Directory.Exists(_BaseStoragePath))
      {
        Directory.CreateDirectory(_BaseStoragePath);
        if (_Project != null)
          File.WriteAllText(Path.Combine(_BaseStoragePath, "Info"), _Project.Name + "\r\n" + _Project.FilePath);
      }
    }
    #region save/load project
    #region members
    private void WriteMembers(BinaryWriter writer, IElementCollection members)
    {
      ProjectSourceModelCache.Write(writer, members);
    }
    /// <summary>
    /// Without a type the members are read with no parent type; either way no source file is
    /// passed.
    /// </summary>
    private IElementCollection ReadMembers(Stream membersStream, ProjectElement project, ITypeElement type)
    {
      if (type == null)
        return ProjectSourceModelCache.Read(membersStream, project, (SourceFile)null);
      return ProjectSourceModelCache.Read(membersStream, project, type, (SourceFile)null);
    }
    #endregion

    #region signatures
    #region helper methods
    /// <summary>
    /// Builds one signature per file returned by type.GetFiles(), in that order.
    /// </summary>
    private List<FileSignature> GetFileSignatures(ICachedMemberType type)
		{
      List<FileSignature> list = new List<FileSignature>();

			List<string> fileNames = type.GetFiles();
			for (int i = 0, count = fileNames.Count; i < count; i++)
			{
				string fileName = fileNames[i];
				FileSignature entry = new FileSignature(fileName);
				list.Add(entry);
			}

      return list;
    }
    /// <summary>
    /// Layout is an Int32 count followed by that many signatures, matching the count-then-items
    /// pattern used throughout this class.
    /// </summary>
    private void WriteSignatures(BinaryWriter writer, ICachedMemberType type)
		{
      List<FileSignature> signatures = GetFileSignatures(type);
      int count = signatures.Count;

			writer.Write(count);	// count of files
			for (int i = 0; i < count; i++)
			{
				FileSignature sig = signatures[i];
				sig.Write(writer);
			}
			writer.Flush();
    }
    #endregion

    /// <summary>
    /// Produces one name per range of the type in each of its files, so a type with two ranges in
    /// a.cs and one in b.cs gives three names. LoadMembers and TypePartsAreMissed rely on this
    /// list.
    /// </summary>
    private List<string> GetStorageFileNames(ICachedMemberType type)
    {
      List<string> fileNames = type.GetFiles();

      List<string> result = new List<string>();

      for (int i = 0; i < fileNames.Count; i++)
      {
        string fileName = fileNames[i];
        ITextRangeCollection ranges = type.GetRangesInFile(fileName);
        for (int j = 0; j < ((ICollection)ranges).Count; j++)
          result.Add(GetStorageFileName(type, fileName, ranges[j]));
      }

      return result;
    }
    #region individual signature
    private void WriteSignature(BinaryWriter writer, string fileName)
    {
      FileSignature sig = new FileSignature(fileName);
      sig.Write(writer);
      writer.Flush();
    }
    #endregion
    #endregion

    #region storage file names
    #region helper methods
    /// <summary>
    /// Encodes a range as "startLine,startOffset,endLine,endOffset", e.g. "3,0,10,1". The string
    /// becomes part of cache entry names, so a moved range produces a different entry.
    /// </summary>
    private string GetRangeString(TextRange textRange)
		{
      TextPoint start = textRange.Start;
			TextPoint end = textRange.End;
      string result = string.Format("{0},{1},{2},{3}", start.Line, start.Offset, end.Line, end.Offset);
			return result;
		}
		#endregion
		#region children
    /// <summary>
    /// File name, member name and range are concatenated, then hashed. For example "a.cs" + "Foo" +
    /// "3,0,10,1" is hashed into the entry name.
    /// </summary>
    private string GetChildrenStorageFileName(string memberName, string proxyName, TextRange range)
		{
      string docInfo = GetRangeString(range);
      string fileName = proxyName + memberName + docInfo;
      return CacheUtils.GetHashedFileName(fileName);
    }
    /// <summary>
    /// A name already recorded on a LiteMemberElement takes priority over a computed one. A missing
    /// member, name, first file or file name yields an empty string, which WriteChildrens and
    /// ReadChildrens treat as "nothing to do".
    /// </summary>
    private string GetChildrenStorageFileName(IElement member)
    {
      LiteMemberElement liteMember = member as LiteMemberElement;
      if (liteMember != null && !string.IsNullOrEmpty(liteMember.ChildrenStorageFileName))
        return liteMember.ChildrenStorageFileName;

      if (member == null || member.Name == null || member.FirstFile == null || member.FirstFile.Name == null)
        return string.Empty;

      TextRange docRange = member.FirstRange;
      return GetChildrenStorageFileName(member.Name, member.FirstFile.Name, docRange);
		}
		#endregion
    #region members
    private string GetStorageFileName(ICachedMemberType type, string sourceFileName, TextRange range)
    {
      return GetStorageFileName(type.FullName, sourceFileName, range);
    }
    /// <summary>
    /// Unlike the children name, this one is not hashed: for file "a.cs", type "NS.T" and range
    /// 3,0,10,1 the entry name is "a.csNS.T3,0,10,1".
    /// </summary>
    private string GetStorageFileName(string name, string sourceFileName, TextRange range)
    {
      return sourceFileName + name + GetRangeString(range);
    }
    #endregion
    #endregion

    #region read signature
    /// <summary>
    /// Advances the stream past the signature so member data can follow. The reader is not
    /// disposed, so the stream stays usable.
    /// </summary>
    private FileSignature ReadSignature(Stream storageStream)
    {
      BinaryReader reader = new BinaryReader(storageStream);
      return FileSignature.Read(reader);
    }
    #endregion
    #endregion

    #region helpers

    #region io helpers
		public SourceFile SourceFile
		{
			get {return null;}
		}
    #endregion
    #region souce file cache
		#region file reference
    /// <summary>
    /// Moves members out of elements into one group per file name, in list order, matching on each
    /// member's first file. The input collection is modified: with files [a.cs, b.cs] and members
    /// m1(a.cs), m2(b.cs), m3(c.cs), the result is {a.cs:[m1], b.cs:[m2]} and m3 stays behind and
    /// is not grouped. Every listed file gets a group, even an empty one. A repeated file name
    /// makes Dictionary.Add throw.
    /// </summary>
    private Dictionary<string, IElementCollection> SplitMembersByFiles(IElementCollection elements, List<string> list)
		{
      Dictionary<string, IElementCollection> result = new Dictionary<string, IElementCollection>();			
			for (int i = 0; i < list.Count; i++)
			{
				string fileName = list[i];
        result.Add(fileName, new IElementCollection());
				int j = 0;
				while (j < elements.Count)
				{
					IElement member = elements[j];
					if ((member.FirstFile != null) && (member.FirstFile.Name == fileName))
					{
						result[fileName].Add(member);
						elements.RemoveAt(j);
					}
					else
						j++;
				}
			}
			return result;
		}
    /// <summary>
    /// Treats a null file or a file without a document as unchanged. CanLoadFromCache and
    /// SaveDataToCache both skip the cache when this is true.
    /// </summary>
    public static bool HasChangesInMemory(SourceFile parsedFile)
    {
      if (parsedFile == null) return false;
      IDocument document = parsedFile.Document;
      if (document == null) return false;
      return document.HasChangesInMemory();
    }
    #endregion

    private object ReadHashtableKey(bool storeStrings, BinaryReader reader)
    {
      if (storeStrings)
        return reader.ReadString();

      return reader.ReadInt32();
    }
    /// <summary>
    /// Value encoding is an Int32 count followed by that many ints. A count of 0 gives null, 1
    /// gives a boxed int, and more gives an int[]. storeStrings only affects keys.
    /// </summary>
    private object ReadHashtableValue(bool storeStrings,  BinaryReader reader)
    {
      int count = reader.ReadInt32();
      if (count == 0)
        return null;

      if (count == 1)
        return reader.ReadInt32();

      int[] array = new int[count];
      for (int i = 0; i < count; i++)
        array[i] = reader.ReadInt32();
      return array;
    }
    /// <summary>
    /// The Hashtable is pre-sized to the stored count. A repeated key in the stream would make
    /// Hashtable.Add throw.
    /// </summary>
    private Hashtable ReadFileReferenceCacheHashTable(bool storeStrings, BinaryReader reader)
    {
      int count = reader.ReadInt32();
      Hashtable result = new Hashtable(count);
      for (int i = 0; i < count; i++)
      {
        object key = ReadHashtableKey(storeStrings, reader);
        object value = ReadHashtableValue(storeStrings, reader);
        result.Add(key, value);
      }
      return result;
    }
    /// <summary>
    /// Values must be null, an int or an int[]: 7 is written as 1,7 and {3,5} as 2,3,5. A
    /// one-element array is therefore read back as a plain int, and an empty array is read back as
    /// null.
    /// </summary>
    private void WriteHashtableValue(bool storeStrings, object value, BinaryWriter writer)
    {
      if (value == null)
      {
        writer.Write(0);
        return;
      }

      int[] array = value as int[];
      if (array == null)
      {
        writer.Write(1);
        writer.Write((int)value);
        return;
      }

      writer.Write(array.Length);
      for (int i = 0; i < array.Length; i++)
        writer.Write(array[i]);
    }
    /// <summary>
    /// A null table is written as count 0, which reads back as an empty table. Keys are cast to
    /// string or int according to storeStrings, so every key must be of that kind.
    /// </summary>
    private void WriteFileReferenceCacheHashTable(Hashtable hash, bool storeStrings, BinaryWriter writer)
    {
      if (hash == null)
      {
        writer.Write(0);
        return;
      }

      writer.Write(hash.Count);
      IDictionaryEnumerator enumerator = hash.GetEnumerator();
      while (enumerator.MoveNext())
      {
        if (storeStrings)
          writer.Write((string)enumerator.Key);
        else
          writer.Write((int)enumerator.Key);

        WriteHashtableValue(storeStrings, enumerator.Value, writer);
      }
    }


    /// <summary>
    /// The storeStrings flag comes from the stream itself, so the key type chosen at save time
    /// decides how keys are read.
    /// </summary>
    private Hashtable LoadFileReferenceCacheData(BinaryReader reader, out bool storeStrings)
    {
      lock (_StorageSwitchLock)
      {
        ProjectSourceModelCache.UseSeparateMembersStorage = false;
        Hashtable table = null;
        storeStrings = reader.ReadBoolean();
        table = ReadFileReferenceCacheHashTable(storeStrings, reader);
        return table;
      }
    }
    private void SaveFileReferenceCacheData(BinaryWriter writer, Hashtable hash, bool storeStrings)
    {
      lock (_StorageSwitchLock)
      {
        ProjectSourceModelCache.UseSeparateMembersStorage = false;
        writer.Write(storeStrings);
        WriteFileReferenceCacheHashTable(hash, storeStrings, writer);
      }
    }
    /// <summary>
    /// The flag is set to true here and false in the file-reference methods. The lock keeps another
    /// thread using these methods from changing it between the set and the read.
    /// </summary>
    private IElementCollection LoadProjectSourceModelCacheData(SourceFile parsedFile, BinaryReader reader)
		{
      lock (_StorageSwitchLock)
      {
        ProjectSourceModelCache.UseSeparateMembersStorage = true;
        IElementCollection elements = ProjectSourceModelCache.Read(reader, _Project, parsedFile);
        return elements;
      }
		}
    private void SaveProjectSourceModelCacheData(BinaryWriter writer, IElementCollection symbols)
		{
      lock (_StorageSwitchLock)
      {
        ProjectSourceModelCache.UseSeparateMembersStorage = true;
        ProjectSourceModelCache.Write(writer, symbols);
      }
		}

	  /// <summary>
	  /// A null list and an empty list both write count 0, and both read back as null through
	  /// ReadStringCollection.
	  /// </summary>
	  private void SaveInvalidateMacros(BinaryWriter writer, List<string> invalidateMacros)
	  {
      if (invalidateMacros == null)
      {
        writer.Write(0); // list count == 0
        return;
      }

      int count = invalidateMacros.Count;
      writer.Write(count); // list count
      for (int i = 0; i < count; i++)
        writer.Write(invalidateMacros[i]);
	  }
	  #region xmlns
	  /// <summary>
	  /// Reads two sections: named namespaces with their namespace/assembly pairs, then unresolved
	  /// entries. Each unresolved entry is three stored ranges, resolved against the parsed file's
	  /// nodes.
	  /// </summary>
	  private DevExpress.SolriNex.Common.Collections.XmlNamespaces LoadXmlNamespaces(BinaryReader reader, SourceFile file)
	  {
      XmlNamespaces xmlns = new XmlNamespaces();
      // load xmlns
      int xmlnsCount = reader.ReadInt32();
      for (int i = 0; i < xmlnsCount; i++)
      {
        string xmlnsName = reader.ReadString();
        IList<NamespaceInfo> nsInfos = LoadXmlNamespaceInfos(reader);
        xmlns.AddRange(xmlnsName, nsInfos);
      }
      // load unresolved
      int unresolvedCount = reader.ReadInt32();
      for (int i = 0; i < unresolvedCount; i++)
      {
        IExpression xmlnsExpr = LoadExpressionByRange(reader, file);
        IExpression nsNameExpr = LoadExpressionByRange(reader, file);
        IExpression nsAssemblyExpr = LoadExpressionByRange(reader, file);
        xmlns.AddUnresolved(xmlnsExpr, nsNameExpr, nsAssemblyExpr);
      }
      return xmlns;
	  }
	  private IList<NamespaceInfo> LoadXmlNamespaceInfos(BinaryReader reader)
    {
      List<NamespaceInfo> list = new List<NamespaceInfo>();
      int count = reader.ReadInt32();
      for (int i = 0; i < count; i++)
      {
        string nsName = ReadString(reader);
        string assemblyName = ReadString(reader);
        list.Add(new NamespaceInfo(nsName, assemblyName));
      }
      return list;
    }
		
    /// <summary>
    /// A null xmlns still writes both counts as 0, so the loader's two count reads stay aligned.
    /// </summary>
    private void SaveXmlNamespaces(BinaryWriter writer, DevExpress.SolriNex.Common.Collections.XmlNamespaces xmlns)
    {
      if (xmlns == null)
      {
        writer.Write(0); // xmlns count == 0
        writer.Write(0); // unresolved count == 0
        return;
      }

      int xmlnsCount = xmlns.Count;
      writer.Write(xmlnsCount); // xmlns count
      IDictionaryEnumerator enumerator = xmlns.GetEnumerator();
      while (enumerator.MoveNext())
      {
        // Values that are not IList<NamespaceInfo> are written with a pair count of 0.
        SaveXmlNamespaces(writer, enumerator.Key as string, enumerator.Value as IList<NamespaceInfo>);
      }

      int unresolvedCount = 0;
      if (xmlns != null && xmlns.UnresolvedNamespaces != null)
        unresolvedCount = xmlns.UnresolvedNamespaces.Count;
      writer.Write(unresolvedCount); // unresolved count
      
      for (int i = 0; i < unresolvedCount; i++)
      {
        NamespaceInfoUnresolved nsInfo = xmlns.UnresolvedNamespaces[i];
        SaveExpressionRange(writer, nsInfo.XmlNamespace as IExpression);
        SaveExpressionRange(writer, nsInfo.NamespaceName as IExpression);
        SaveExpressionRange(writer, nsInfo.AssemblyName as IExpression);
      }
    }
    /// <summary>
    /// Namespace and assembly names go through WriteString, so null and empty both read back as an
    /// empty string.
    /// </summary>
    private void SaveXmlNamespaces(BinaryWriter writer, string xmlns, IList<NamespaceInfo> nsInfos)
    {
      writer.Write(xmlns);
      int count = 0;
      if (nsInfos != null)
        count = nsInfos.Count;
      writer.Write(count);
      for (int i = 0; i < count; i++)
      {
        NamespaceInfo info = nsInfos[i];
        WriteString(writer, info.NamespaceName);
        WriteString(writer, info.AssemblyName);
      }
    }
	  #endregion
	  #region tag prefixes
	  private TagPrefixInfoDictionary LoadTagPrefixes(BinaryReader reader)
    {
      TagPrefixInfoDictionary tagPrefixes = new TagPrefixInfoDictionary();
      tagPrefixes.Read(reader);
      return tagPrefixes;
    }
    /// <summary>
    /// A null dictionary is replaced by an empty one, so the loader always finds a tag-prefix
    /// section to read.
    /// </summary>
    private void SaveTagPrefixes(BinaryWriter writer, TagPrefixInfoDictionary tagPrefixes)
    {
      if (tagPrefixes == null)
        tagPrefixes = new TagPrefixInfoDictionary();
      tagPrefixes.Write(writer);
    }
	  #endregion
	  #region friend assemblies
	  /// <summary>
	  /// Resolved names are written directly with BinaryWriter.Write, so each must be non-null.
	  /// Unresolved expressions are stored only as their first range.
	  /// </summary>
	  private void SaveFriendAssemblyNames(BinaryWriter writer, FriendAssemblies friendAssemblies)
    {
      int count = 0;
      if (friendAssemblies != null)
        count = friendAssemblies.FriendAssembliesNames.Length;
      writer.Write(count); // assemblies count
      for (int i = 0; i < count; i++)
      {
        writer.Write(friendAssemblies.FriendAssembliesNames[i]);
      }

      int unresolvedCount = 0;
      if (friendAssemblies != null && friendAssemblies.UnresolvedExpressions != null)
        unresolvedCount = friendAssemblies.UnresolvedExpressions.Count;
      writer.Write(unresolvedCount); // unresolved count
      for (int i = 0; i < unresolvedCount; i++)
      {
        SaveExpressionRange(writer, friendAssemblies.UnresolvedExpressions[i] as IExpression);
      }
    }
    /// <summary>
    /// Unresolved expressions that can no longer be found in the parsed file are dropped rather
    /// than added as null.
    /// </summary>
    private FriendAssemblies LoadFriendAssemblies(BinaryReader reader, SourceFile file)
    {
      FriendAssemblies friends = new FriendAssemblies();
      int count = reader.ReadInt32();
      for (int i = 0; i < count; i++)
      {
        friends.Add(reader.ReadString());
      }
      
      int unresolvedCount = reader.ReadInt32();
      for (int i = 0; i < unresolvedCount; i++)
      {
        IExpression assemblyExpr = LoadExpressionByRange(reader, file);
        if (assemblyExpr != null)
          friends.AddUnresolved(assemblyExpr);
      }
      return friends;
    }
	  #endregion
	  #region source file
	  /// <summary>
	  /// Always writes four ints, so the layout does not depend on whether there is an expression.
	  /// A null expression, or one with no ranges, writes the empty range, and
	  /// LoadExpressionByRange turns that back into null.
	  /// </summary>
	  private void SaveExpressionRange(BinaryWriter writer, IExpression expr)
    {
      SourceRange assemblyRange = SourceRange.Empty;
      if (expr != null && expr.Ranges.Count > 0)
        assemblyRange = expr.Ranges[0].ToSourceRange();
      writer.Write(assemblyRange.Start.Line);
      writer.Write(assemblyRange.Start.Offset);
      writer.Write(assemblyRange.End.Line);
      writer.Write(assemblyRange.End.Offset);
    }
    /// <summary>
    /// All four ints are read before the empty check, which keeps the stream aligned. The search
    /// starts at the node at the range start and walks up the parents until one has exactly the
    /// stored range. It returns null if there is no such node or if that node is not an
    /// IExpression.
    /// </summary>
    private IExpression LoadExpressionByRange(BinaryReader reader, SourceFile file)
    {
      SourceRange range = new SourceRange(reader.ReadInt32(), reader.ReadInt32(), reader.ReadInt32(), reader.ReadInt32());
      if (range.IsEmpty)
        return null;

      LanguageElement searcher = file.GetNodeAt(range.Start);
      if (searcher == null)
        return null;

      while (searcher != null && (searcher.Range != range))
      {
        searcher = searcher.Parent;
      }
      return searcher as IExpression;
    }
  	/// <summary>
  	/// Null base type and code-behind name are written as empty strings, so they read back as empty
  	/// strings, not null.
  	/// </summary>
  	private void SaveSourceFileData(BinaryWriter writer, SourceFile proxy)
		{
      SaveSortedList(writer, proxy.UsingList);
      SaveSortedList(writer, proxy.AssemblyList);
      writer.Write((int)proxy.AspPageLanguage);
      string s = proxy.AspPageBaseType;
      if (s == null) s = string.Empty;
      writer.Write(s);
      writer.Write((int)proxy.OptionStrict);
      if (string.IsNullOrEmpty(proxy.CodeBehindFileName))
        writer.Write(string.Empty);
      else
        writer.Write(proxy.CodeBehindFileName);
    }
    /// <summary>
    /// Existing macro calls are cleared first. A stored count of 0 leaves MacrosCalls null.
    /// </summary>
    private void LoadInvalidateMacros(BinaryReader reader, SourceFile proxy)
    {
      proxy.RemoveMacrosCalls();
      proxy.MacrosCalls = ReadStringCollection(reader);
    }
    private List<string> ReadStringCollection(BinaryReader reader)
    {
      int count = reader.ReadInt32();
      if (count == 0)
        return null;

      List<string> list = new List<string>();
      for (int i = 0; i < count; i++)
        list.Add(reader.ReadString());
      return list;
    }
    /// <summary>
    /// The four scalar fields are always overwritten, but the two lists only when the stream holds
    /// at least one entry.
    /// </summary>
    private void LoadSourceFileData(BinaryReader reader, SourceFile proxy)
	  {
      SortedList list = LoadSortedList(reader); // overwrites only if reader contains values
      if (list != null && list.Count != 0)
        proxy.UsingList = list;

      SortedList asmList = LoadSortedList(reader); // overwrites only if reader contains values
      if (asmList != null && asmList.Count != 0)
        proxy.AssemblyList = asmList;

      proxy.AspPageLanguage = (DotNetLanguageType)reader.ReadInt32();
      proxy.AspPageBaseType = reader.ReadString();
      proxy.OptionStrict = (OptionStrict)reader.ReadInt32();
      proxy.CodeBehindFileName = reader.ReadString();
    }
    /// <summary>
    /// Only the values are written, not the keys. LoadSortedList uses each string as both key and
    /// value.
    /// </summary>
    private void SaveSortedList(BinaryWriter writer, SortedList list)
    {
      int count = 0;
      if (list != null)
        count = list.Count;
      writer.Write(count);
      for (int i = 0; i < count; i++)
      {
        string s = list.GetByIndex(i) as string;
        if (s == null) s = string.Empty;
        writer.Write(s);
      }
    }
    /// <summary>
    /// Each string is both key and value, so the stored strings must be distinct or SortedList.Add
    /// throws. A count of 0 returns an empty list, not null.
    /// </summary>
    private SortedList LoadSortedList(BinaryReader reader)
    {
      SortedList list = new SortedList();
      int count = reader.ReadInt32();
      if (count == 0) return list;

      for (int i = 0; i < count; i++)
      {
        string s = reader.ReadString();
        list.Add(s, s);
      }      
      return list;
    }
	  #endregion
	  #endregion

    #region cache manager
		
    /// <summary>
    /// A null proxy or empty name gives an empty string, which callers treat as "do not cache".
    /// RemoveFileEntryFromCache hashes the name the same way, so both refer to the same entry.
    /// </summary>
    private string GetCacheFileName(SourceFile proxy)
		{
      if (proxy == null || string.IsNullOrEmpty(proxy.Name)) return string.Empty;
      return CacheUtils.GetHashedFileName(proxy.Name);
    }

    #endregion

    #endregion

    /// <summary>
    /// Expects a reader positioned just after the signature, as CanLoadFromCache(proxy, out reader)
    /// leaves it. Sections are read in exactly the order SaveDataToCache writes them. Several of
    /// them, including macro calls and source file data, are applied straight to proxy instead of
    /// data.
    /// </summary>
    public void LoadDataFromCache(SourceFile proxy, BinaryReader reader, out SourceCacheData data, out bool storeStrings)
    {
      UpdateAccessInfo(DateTime.UtcNow.Ticks);

      storeStrings = true;
      data = new SourceCacheData();

      data.FileReferenceHash = LoadFileReferenceCacheData(reader, out storeStrings);
      data.FriendAssemblyNames = LoadFriendAssemblies(reader, proxy);
      data.Xmlns = LoadXmlNamespaces(reader, proxy);
      data.TagPrefixes = LoadTagPrefixes(reader);
      LoadInvalidateMacros(reader, proxy);
      LoadSourceFileData(reader, proxy);
      data.Symbols = LoadProjectSourceModelCacheData(proxy, reader);
    }
    /// <summary>
    /// Serialises into a MemoryStream first and hands the finished stream to the store in one
    /// write. The section order here defines the format LoadDataFromCache reads.
    /// </summary>
    public void SaveDataToCache(SourceFile proxy, SourceCacheData data, bool storeStrings)
    {
      UpdateAccessInfo(DateTime.UtcNow.Ticks);

      // Files with in-memory changes are not stored; CanLoadFromCache applies the same test, so
      // such files are never served from the cache.
      if (HasChangesInMemory(proxy))
        return;

      string cacheFileName = GetCacheFileName(proxy);
      if (string.IsNullOrEmpty(cacheFileName))
        return;
      // write to a memory stream
      IElementCollection symbols = data.Symbols;
      Hashtable hash = data.FileReferenceHash;      
      FriendAssemblies friendAssemblyNames = data.FriendAssemblyNames;
      XmlNamespaces xmlns = data.Xmlns;
      MemoryStream storageStream = new MemoryStream();
      FileSignature signature = new FileSignature(proxy.Name);
      BinaryWriter writer = new BinaryWriter(storageStream);
      signature.Write(writer);

      SaveFileReferenceCacheData(writer, hash, storeStrings);
      SaveFriendAssemblyNames(writer, friendAssemblyNames);
      SaveXmlNamespaces(writer, xmlns);
      SaveTagPrefixes(writer, data.TagPrefixes);
      SaveInvalidateMacros(writer, proxy.MacrosCalls);
      SaveSourceFileData(writer, proxy);
      SaveProjectSourceModelCacheData(writer, symbols);

      writer.Flush();
      // Rewinds the stream so the store reads it from the start.
      storageStream.Seek(0, SeekOrigin.Begin);

      _CacheFileSystem.Write(cacheFileName, storageStream);
      storageStream.Close();
    }
		
    /// <summary>
    /// On success the returned reader sits just past the signature, and the caller owns it and must
    /// close it. Every failure, including any exception from reading the store or the signature,
    /// returns false. The reader is closed when the signatures do not match.
    /// </summary>
    public bool CanLoadFromCache(SourceFile parsedFile, out BinaryReader reader)
    {
      reader = null;

			// Update info
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

      try
      {
        if ((parsedFile == null) || string.IsNullOrEmpty(parsedFile.Name))
          return false;
        
        if (HasChangesInMemory(parsedFile))
          return false;

        string cacheFileName = GetCacheFileName(parsedFile);
        if (string.IsNullOrEmpty(cacheFileName))
          return false;
        
        // A stream that is not a MemoryStream, or that is empty, counts as a miss. Removed entries
        // are overwritten with empty streams, so they are treated as misses here too.
        MemoryStream storageStream = _CacheFileSystem.Read(cacheFileName) as MemoryStream;
        if (storageStream == null || storageStream.Length == 0)
          return false;

        reader = new BinaryReader(storageStream);
        // check match
        FileSignature actualSignature = new FileSignature(parsedFile.Name);
        FileSignature fileSignature = FileSignature.Read(reader);
        if (!actualSignature.Match(fileSignature))
        {
          reader.Close();
          return false;
        }
      }
      catch (Exception)
      {
        return false;
      }
      return true;
    }

    /// <summary>
    /// Only checks availability: the reader opened by the check is closed straight away.
    /// </summary>
    public bool CanLoadFromCache(SourceFile parsedFile)
    {
			// Update info
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

      BinaryReader reader = null;
      bool result = CanLoadFromCache(parsedFile, out reader);
      if (result && reader != null)
        reader.Close();

      return result;
    }

		/// <summary>
		/// Writes the list of storage entry names into the caller's stream, then saves the members
		/// themselves into their per-file entries. ReadMembersFromSeparateStream reads the name
		/// list back. Types that are not ICachedMemberType write nothing.
		/// </summary>
		public void SaveMembersInSeparateStream(ITypeElement type, IMemberElementCollection members, BinaryWriter writer)
		{
			// Update info
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

			ICachedMemberType cachedType = type as ICachedMemberType;
      if (cachedType == null) return;

      List<string> storageFileNames = GetStorageFileNames(cachedType);
      writer.Write(storageFileNames.Count);
      for (int i = 0; i < storageFileNames.Count; i++)
        writer.Write(storageFileNames[i]);

      SaveMembers(cachedType, members);
		}
    public NodeList ReadMembersFromSeparateStream(ITypeElement type, BinaryReader reader)
    {
			// Update info
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

      // The name list is read even when loading on demand, so the caller's reader always moves
      // past it.
      List<string> storageFileNames = new List<string>();
      int count = reader.ReadInt32();
      for (int i = 0; i < count; i++)
        storageFileNames.Add(reader.ReadString());

      if (ProjectSourceModelCache.LoadMembersOnDemand)
        return null;

			return LoadMembers(storageFileNames, _Project, type);
    }

    public void SaveMembers(ICachedMemberType type)
    {
			// Update info
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

      SaveMembers(type, type.Members);
    }
    /// <summary>
    /// Members are copied into a new collection because SplitMembersByFiles removes items from the
    /// collection it is given. Each file's group is written to its own entry as the file's
    /// signature followed by its members. Files with no members still get an entry.
    /// </summary>
    public void SaveMembers(ICachedMemberType type, IMemberElementCollection members)
    {
			// Update info
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

      IElementCollection memberList = new IElementCollection();
      if (members != null)
        memberList.AddRange(members);

      Dictionary<string, IElementCollection> dic = SplitMembersByFiles(memberList, type.GetFiles());

      foreach (KeyValuePair<string, IElementCollection> par in dic)
      {
        string driverFileName = par.Key;
        IElementCollection memberGroup = par.Value;

        // Each group uses the first range of the type in its own file, as GetStorageFileNames does.
        ITextRangeCollection fileRanges = type.GetRangesInFile(driverFileName);
        // Falls back to the type's first range when the type has no range recorded in that file.
        TextRange groupRange = ((ICollection)fileRanges).Count > 0 ? fileRanges[0] : type.FirstRange;
        string storageFileName = GetStorageFileName(type, driverFileName, groupRange);

        MemoryStream storageStream = new MemoryStream();
        BinaryWriter writer = new BinaryWriter(storageStream);
        WriteSignature(writer, driverFileName);
        WriteMembers(writer, memberGroup);
        writer.Flush();

        storageStream.Seek(0, SeekOrigin.Begin);

        _CacheFileSystem.Write(storageFileName, storageStream);
      }
    }

    /// <summary>
    /// Expects the strings-only format written by WriteProjectMacros(string, string[]). The
    /// dictionary overload writes a typed value after each name under the same entry name.
    /// </summary>
    public string[] ReadProjectMacros(string projectName)
    {
      UpdateAccessInfo(DateTime.UtcNow.Ticks);

      if (string.IsNullOrEmpty(projectName))
        return null;

      string fileName = CacheUtils.GetHashedFileName(projectName + STR_ProjectMacros);
      Stream storage = _CacheFileSystem.Read(fileName);
      if (storage == null || storage.Length == 0)
        return null;

      BinaryReader br = new BinaryReader(storage);
      int count = br.ReadInt32();
      string[] macros = new string[count];
      for (int i = 0; i < count; i++)
      {
        macros[i] = br.ReadString();
      }
      return macros;
    }

		/// <summary>
		/// Expects the name-plus-typed-value format written by WriteProjectMacros(string,
		/// Dictionary). Later duplicates overwrite earlier ones through the indexer.
		/// </summary>
		public Dictionary<string, object> ReadProjectMacrosDictionary(string projectName)
		{
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

			if (string.IsNullOrEmpty(projectName))
				return null;

			string fileName = CacheUtils.GetHashedFileName(projectName + STR_ProjectMacros);
			Stream storage = _CacheFileSystem.Read(fileName);

			if (storage == null)
				return null;

			BinaryReader reader = new BinaryReader(storage);
			int count = reader.ReadInt32();
			Dictionary<string, object> macros = new Dictionary<string, object>(count);

			for (int i = 0; i < count; i++)
			{
				string s = reader.ReadString();
				object value = ReadValue(reader);
				macros[s] = value;
			}

			return macros;
		}

		/// <summary>
		/// Layout is a macro count, then for each macro its name, a define count and that many
		/// define names, as WriteMacrosCalls stores it.
		/// </summary>
		public DefinesNames ReadMacrosCalls(string projectName)
		{
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

			if (string.IsNullOrEmpty(projectName))
				return null;

			string fileName = CacheUtils.GetHashedFileName(projectName);
			Stream storage = _CacheFileSystem.Read(fileName);

			if (storage == null || storage.Length == 0)
				return null;

			BinaryReader reader = new BinaryReader(storage);
			int macrosCount = reader.ReadInt32();
			DefinesNames result = new DefinesNames();

			for (int i = 0; i < macrosCount; i++)
			{
				string macro = reader.ReadString();
				int defineCount = reader.ReadInt32();
				for (int j = 0; j < defineCount; j++)
				{
					string define = reader.ReadString();
					result.AddDefineName(macro, define);
				}
			}

			return result;
		}

    public void WriteProjectMacros(string projectName, string[] macros)
		{
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

      if (string.IsNullOrEmpty(projectName) || macros == null)
				return;

      string fileName = CacheUtils.GetHashedFileName(projectName + STR_ProjectMacros);

      MemoryStream storageStream = new MemoryStream();
      BinaryWriter writer = new BinaryWriter(storageStream);

      int count = macros.Length;
      writer.Write(count);
      for (int i = 0; i < count; i++)
      {
        string m = macros[i];
        writer.Write(m);
      }

      writer.Flush();
      storageStream.Seek(0, SeekOrigin.Begin);

      _CacheFileSystem.Write(fileName, storageStream);
    }

    /// <summary>
    /// Each key is written followed by its value through WriteValue, which prefixes the value with
    /// a type byte.
    /// </summary>
    public void WriteProjectMacros(string projectName, Dictionary<string, object> valueDefines)
    {
      UpdateAccessInfo(DateTime.UtcNow.Ticks);

      if (string.IsNullOrEmpty(projectName) || valueDefines == null)
        return;

      string fileName = CacheUtils.GetHashedFileName(projectName + STR_ProjectMacros);

      MemoryStream storageStream = new MemoryStream();
      BinaryWriter writer = new BinaryWriter(storageStream);

      string[] defines = GetDefines(valueDefines);
      int count = defines.Length;
      writer.Write(count);
      for (int i = 0; i < count; i++)
      {
        string define = defines[i];
        writer.Write(define);
        WriteValue(writer, valueDefines[define]);
      }

      writer.Flush();
      storageStream.Seek(0, SeekOrigin.Begin);

      _CacheFileSystem.Write(fileName, storageStream);
    }

    /// <summary>
    /// Copies the keys into an array so the write loop can look each one up in the dictionary by
    /// key.
    /// </summary>
    private string[] GetDefines(Dictionary<string, object> defines)
    {
      int count = defines.Count;
      if (count == 0)
        return new string[0];

      string[] result = new string[count];
      defines.Keys.CopyTo(result, 0);
      return result;
    }

    /// <summary>
    /// Removal overwrites the entry with an empty stream rather than deleting it. Readers treat a
    /// zero-length entry as absent.
    /// </summary>
    private void RemoveTypeFromCache(ITypeElement type, SourceFile proxy, TextRange range)
    {
      if (type == null)
        return;

      // Member entries are written under type.FullName, so the same name is used here.
      string storageFileName = GetStorageFileName(type.FullName, proxy.Name, range);
      IMemberElementCollection members = type.Members;
      if (!(_CacheFileSystem.FileExists(storageFileName)))
        return;

      MemoryStream storageStream = new MemoryStream();
      _CacheFileSystem.Write(storageFileName, storageStream);
    }

    /// <summary>
    /// Types are skipped here because RemoveTypeFromCache handles them. A recorded
    /// ChildrenStorageFileName takes priority, so entries written by WriteChildrens are found even
    /// if the member's name or range has changed since.
    /// </summary>
    private void RemoveMemberFromCache(IMemberElement memberElement, SourceFile proxy, TextRange range)
    {
      if (memberElement == null || memberElement is ITypeElement)
        return;

      LiteMemberElement liteMember = memberElement as LiteMemberElement;
      string childrenStorageFileName = string.Empty;
      if (liteMember != null && !string.IsNullOrEmpty(liteMember.ChildrenStorageFileName))
        childrenStorageFileName = liteMember.ChildrenStorageFileName;
      else
        childrenStorageFileName = GetChildrenStorageFileName(memberElement.Name, proxy.Name, range);

      if (!(_CacheFileSystem.FileExists(childrenStorageFileName)))
        return;

      MemoryStream storageStream = new MemoryStream();
      _CacheFileSystem.Write(childrenStorageFileName, storageStream);
    }

		/// <summary>
		/// Writes a PreprocessingValueType byte, then the payload: a string, an Int32 cast from
		/// IntNum.Item, a decimal from FloatNum.Item, or a bool. Null and any unrecognised type
		/// both write None, which ReadValue turns into null.
		/// </summary>
		void WriteValue(BinaryWriter writer, object value)
		{
			if (value == null)
			{
				writer.Write((byte)PreprocessingValueType.None);
				return;
			}

			Nothing nothing = value as Nothing;
			if (nothing != null)
			{
				writer.Write((byte)PreprocessingValueType.Undefined);
				return;
			}

			string s = value as string;
			if (s != null)
			{
				writer.Write((byte)PreprocessingValueType.String);
				writer.Write(s);
				return;
			}

			IntNum intNum = value as IntNum;
			if (intNum != null)
			{
				writer.Write((byte)PreprocessingValueType.Int);
				writer.Write((int)intNum.Item);
				return;
			}

			FloatNum floatNum = value as FloatNum;
			if (floatNum != null)
			{
				writer.Write((byte)PreprocessingValueType.Float);
				writer.Write((decimal)floatNum.Item);
				return;
			}

			if (value is bool)
			{
				writer.Write((byte)PreprocessingValueType.Boolean);
				writer.Write((bool)value);
				return;
			}

			writer.Write((byte)PreprocessingValueType.None);
		}

		/// <summary>
		/// Mirrors WriteValue. A tag of None, or any tag not listed here, returns null without
		/// reading a payload.
		/// </summary>
		object ReadValue(BinaryReader reader)
		{
			PreprocessingValueType type = (PreprocessingValueType)reader.ReadByte();
			switch (type)
			{
				case PreprocessingValueType.String:
					return reader.ReadString();
				case PreprocessingValueType.Undefined:
					return new Nothing();
				case PreprocessingValueType.Int:
					IntNum intNum = new IntNum();
					intNum.Item = reader.ReadInt32();
					return intNum;
				case PreprocessingValueType.Float:
					FloatNum floatNum = new FloatNum();
					floatNum.Item = reader.ReadDecimal();
					return floatNum;
				case PreprocessingValueType.Boolean:
					return reader.ReadBoolean();
				default:
					return null;
			}
		}

    /// <summary>
    /// The written count is the number of entries actually stored. Entries whose key is empty or
    /// whose call list is empty are skipped and not counted.
    /// </summary>
    public void WriteMacrosCalls(string projectName, DefinesNames macrosNames)
    {
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

		  if (string.IsNullOrEmpty(projectName))
				return;

      // The entry name is the hashed bare project name, with no suffix, unlike the macros entry.
      string fileName = CacheUtils.GetHashedFileName(projectName);

      MemoryStream storageStream = new MemoryStream();
      BinaryWriter writer = new BinaryWriter(storageStream);

			try
			{
				// The early return still runs the finally block, so a null or empty collection
				// stores an entry holding only a count of 0.
				if (macrosNames == null || macrosNames.Count == 0)
    		{
					writer.Write(0);
					return;
				}

				int count = macrosNames.Count;
				// This count is a placeholder that is overwritten once the loop knows how many
				// entries were actually written.
				writer.Write(count);
				int written = 0;

				IDictionaryEnumerator en = macrosNames.GetEnumerator();
				while (en.MoveNext())
				{
					DictionaryEntry de = (DictionaryEntry)en.Current;

					string macro = de.Key as string;
					if (string.IsNullOrEmpty(macro))
						continue;

					List<string> macroCalls = de.Value as List<string>;
					if (macroCalls == null || macroCalls.Count == 0)
						continue;

					writer.Write(macro);
					int macroCallsCount = macroCalls.Count;
					writer.Write(macroCallsCount);

					for (int i = 0; i < macroCallsCount; i++)
					{
						string call = macroCalls[i];
						writer.Write(call);
					}
					written++;
				}
				// BinaryWriter.Seek moves the underlying stream back to the start, so the real
				// count replaces the placeholder. With 5 entries of which 2 are skipped, 5 is
				// written first and then replaced by 3.
				writer.Seek(0, SeekOrigin.Begin);
				writer.Write(written);
			}
			finally
			{
				writer.Flush();
				storageStream.Seek(0, SeekOrigin.Begin);

				_CacheFileSystem.Write(fileName, storageStream);
			}
    }

    /// <summary>
    /// A type that is not a LiteTypeElement passes null, so its members are read without a parent
    /// type.
    /// </summary>
    public IElementCollection LoadMembers(ICachedMemberType type)
		{
			// Update info
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

      return LoadMembers(GetStorageFileNames(type), _Project, type as LiteTypeElement);
		}
		/// <summary>
		/// Entries that are missing or empty are skipped. The stored signature is read only to move
		/// past it and is not compared, and the members of all remaining entries are concatenated
		/// in list order.
		/// </summary>
		public IElementCollection LoadMembers(List<string> memberFileNames, ProjectElement project, ITypeElement type)
		{
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

    	IElementCollection members = new IElementCollection();
			for (int i = 0; i < memberFileNames.Count; i++)
			{
				Stream storageStream = _CacheFileSystem.Read(memberFileNames[i]);
        if (storageStream == null || storageStream.Length == 0) 
        {
          Console.WriteLine("members is null");
          continue;
        }

				ReadSignature(storageStream);
				IElementCollection membersOfDriverFile = ReadMembers(storageStream, project, type);
				if (membersOfDriverFile != null)
					members.AddRange(membersOfDriverFile);
			}
			return members;
		}

    /// <summary>
    /// This records the computed storage name on the member, so later reads reuse it even if the
    /// member's name or range changes. The name is recorded only when the member is a
    /// LiteMemberElement.
    /// </summary>
    public void WriteChildrens(IElement member, IElementCollection childrenList)
    {
			// Update info
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

      string storageFileName = GetChildrenStorageFileName(member);
      if (string.IsNullOrEmpty(storageFileName))
        return;

      LiteMemberElement liteMember = member as LiteMemberElement;
      if (liteMember != null)
        liteMember.ChildrenStorageFileName = storageFileName;

      MemoryStream storageStream = new MemoryStream();
      BinaryWriter writer = new BinaryWriter(storageStream);
      
      ProjectSourceModelCache.Write(writer, childrenList);
      
      writer.Flush();
      storageStream.Seek(0, SeekOrigin.Begin);

      _CacheFileSystem.Write(storageFileName, storageStream);
    }
    public IElementCollection ReadChildrens(IElement member)
    {
			// Update info
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

      string storageFileName = GetChildrenStorageFileName(member);
      if (string.IsNullOrEmpty(storageFileName))
        return IElementCollection.Empty;

      Stream storageStream = _CacheFileSystem.Read(storageFileName);
      if (storageStream == null || storageStream.Length == 0)
        return IElementCollection.Empty;

			// Children of a type member are read with that type as parent context; otherwise no
			// parent type is given. Either way the member's first file is passed when it is a
			// SourceFile.
			ITypeElement typeParent = member.Parent as ITypeElement;
			if (typeParent != null)
				return ProjectSourceModelCache.Read(storageStream, _Project, typeParent, member.FirstFile as SourceFile);
			else
				return ProjectSourceModelCache.Read(storageStream, _Project, member.FirstFile as SourceFile);
    }

		/// <summary>
		/// UpdateAccessInfo reopens the store if it was released, so the store is always open just
		/// before this Close.
		/// </summary>
		public void Close()
		{
			// Update info
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

			// Close cache file system
			_CacheFileSystem.Close();
		}


		/// <summary>
		/// Reports missing parts when there are no entry names, when a name is empty, or when any
		/// entry is absent from the store.
		/// </summary>
		internal bool TypePartsAreMissed(ICachedMemberType type)
		{
			if (type == null)
				return false;

			// Update info
			UpdateAccessInfo(DateTime.UtcNow.Ticks);

			List<string> names = GetStorageFileNames(type);
			if (names == null || names.Count == 0)
				return true;

			for (int i = 0; i < names.Count; i++)
			{
				string name = names[i];
				if (string.IsNullOrEmpty(name))
					return true;

				if (!_CacheFileSystem.FileExists(name))
					return true;
			}
			return false;
		}

    /// <summary>
    /// Does nothing without a proxy name and symbol name. Types and other members are stored under
    /// different entry names, so each kind goes to its own removal method.
    /// </summary>
    internal void RemoveSymbol(LiteElement symbol, SourceFile proxy, TextRange range)
    {
      if (proxy == null || symbol == null || string.IsNullOrEmpty(proxy.Name) || string.IsNullOrEmpty(symbol.Name))
        return;

      // Update info
      UpdateAccessInfo(DateTime.UtcNow.Ticks);

      ITypeElement type = symbol as ITypeElement;
      if (type != null)
      {
        RemoveTypeFromCache(type, proxy, range);
        return;
      }
      RemoveMemberFromCache(symbol as IMemberElement, proxy, range);
    }

    internal void RemoveFileEntryFromCache(SourceFile proxy)
    {
      if (proxy == null || string.IsNullOrEmpty(proxy.Name))
        return;

      // Update info
      UpdateAccessInfo(DateTime.UtcNow.Ticks);

      // Overwrites the file's entry with an empty stream, so CanLoadFromCache treats it as a miss.
      string sourceCacheFileName = CacheUtils.GetHashedFileName(proxy.Name);
      if (!(_CacheFileSystem.FileExists(sourceCacheFileName)))
        return;

      MemoryStream storageStream = new MemoryStream();
      _CacheFileSystem.Write(sourceCacheFileName, storageStream);
    }

    /// <summary>
    /// A leading bool marks whether text follows, so null and empty strings both read back as an
    /// empty string.
    /// </summary>
    internal static void WriteString(BinaryWriter writer, string text)
    {
      if (string.IsNullOrEmpty(text))
      {
        writer.Write(false);
        return;
      }
      writer.Write(true);
      writer.Write(text);
    }
    internal static string ReadString(BinaryReader reader)
    {
      bool hasText = reader.ReadBoolean();
      if (!hasText) return string.Empty;
      
      return reader.ReadString();
    }


    #region IAccessTimeInfoCollector Members
    /// <summary>
    /// Reopens the store when ReleaseUnusedData has closed it, so later calls on this instance find
    /// it open again.
    /// </summary>
    public void UpdateAccessInfo(long time)
    {
      _LastAccessTime = time;

      if (_CacheFileSystem == null)
        InitializeCacheFileSystem();
    }
    /// <summary>
    /// Idle time is the absolute difference in ticks from the last access. With a last access at
    /// 1000 and time 5000, the delta is 4000, and data can be released when that is at least
    /// ReleaseInterval. A store that is already closed is never reported as releasable.
    /// </summary>
    public bool CanReleaseData(long time, object data)
    {
      if (_CacheFileSystem == null)
        return false;

      long delta = Math.Abs(time - _LastAccessTime);
      return delta >= AccessTimeInfoHelper.ReleaseInterval;
    }
    /// <summary>
    /// The data argument is not used. Closing and clearing the field frees the store until the next
    /// access reopens it.
    /// </summary>
    public void ReleaseUnusedData(object data)
    {
      if (_CacheFileSystem != null)
      {
        _CacheFileSystem.Close();
        _CacheFileSystem = null;
      }
    }
		#endregion

		/// <summary>
		/// Uses the signature check to position the reader, then reads only the first section,
		/// which holds the file-reference table. The using block closes the reader afterwards.
		/// </summary>
		public Hashtable LoadFileReferenceCacheHashtable(SourceFile proxy)
    {
      // Update info
      UpdateAccessInfo(DateTime.UtcNow.Ticks);

      bool storeStrings = true;
      BinaryReader reader = null;
      if (!CanLoadFromCache(proxy, out reader) || reader == null)
        return null;

      using (reader)
      {
        return LoadFileReferenceCacheData(reader, out storeStrings);
      }
    }
	}
}
