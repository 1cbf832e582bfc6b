/*
 * Loads assemblies for unit tests and answers the AppDomain's AssemblyResolve event by searching a
 * list of registered directories. The first instance built becomes the static shared instance and
 * is the only one that subscribes to AssemblyResolve; later instances leave their lists null and
 * send their work to the shared one. A load first looks in a list of assemblies already loaded,
 * compared by full name, then prefers a same-named file found in the registered directories, and
 * falls back to loading raw bytes when LoadFrom throws. Directory search matches file names in
 * every directory before it opens any file to compare assembly full names.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Collections;

namespace DevExpress.SolriNex.Core.Testing {
  public class UnitTestAssemblyResolver : MarshalByRefObject {
    List<string> _Dirs;
    List<Assembly> _Loaded;
    static UnitTestAssemblyResolver _Instance;
    /// <summary>
    /// Maps a file's full path to its assembly full name; files that cannot be read as assemblies
    /// are stored as an empty string, so they are not opened again.
    /// </summary>
    Hashtable _AssemblyFullnameCache;
    /// <summary>
    /// Only the first construction sets up state and hooks AssemblyResolve; any later instance
    /// keeps null fields.
    /// </summary>
    public UnitTestAssemblyResolver() {
      if (_Instance != null)
        return;
      _Instance = this;
      _Loaded = new List<Assembly>();
      _Dirs = new List<String>();
      _AssemblyFullnameCache = new Hashtable();
      AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(CurrentDomain_AssemblyResolve);
    }
    /// <summary>
    /// With a base path but an existing shared instance, _Dirs is null here and the path goes to
    /// the shared instance's list.
    /// </summary>
    public UnitTestAssemblyResolver(string basePath) : this() {
      (_Dirs ?? _Instance._Dirs).Add(basePath);
    }
    /// <summary>
    /// Returns an empty string for a null or empty path, a missing file or a file that is not an
    /// assembly; a cached empty string is returned as is, because "as string" yields it as
    /// non-null.
    /// </summary>
    string GetAssemblyFullname(string file) {
      if (string.IsNullOrEmpty(file)) 
        return string.Empty;
      FileInfo info = new FileInfo(file);
      if (!info.Exists)
        return string.Empty;
      string result = _AssemblyFullnameCache[info.FullName] as string;
      if (result != null)
        return result;
      try {
        result = AssemblyName.GetAssemblyName(info.FullName).FullName;
        _AssemblyFullnameCache[info.FullName] = result;
      } catch {
        _AssemblyFullnameCache[info.FullName] = string.Empty;
        return string.Empty;
      }
      return result;
    }
    /// <summary>
    /// The name may be a file path or an assembly display name; if it points to a readable assembly
    /// file, that file's full name is compared instead, and the comparison is exact.
    /// </summary>
    Assembly GetLoaded(string name) {
      if (_Loaded == null || string.IsNullOrEmpty(name))
        return null;
      string assemblyName = GetAssemblyFullname(name);
      if (!string.IsNullOrEmpty(assemblyName))
        name = assemblyName;
      foreach (Assembly a in _Loaded)
        if (a.FullName == name)
          return a;
      return null;
    }
    string FindInDirectory(string name, string dir, bool checkByFullName) {
      if (string.IsNullOrEmpty(dir))
        return null;
      DirectoryInfo d = new DirectoryInfo(dir);
      if (!d.Exists)
        return null;
      string[] nameParts = name.Split(',');
      bool checkFullname = nameParts.Length > 1;
      string shortName = nameParts[0];
      if (!shortName.EndsWith(".dll"))
        shortName += ".dll";
      foreach (FileInfo f in d.GetFiles("*.dll")) {
        if (String.Compare(shortName, f.Name, true) == 0)
          return f.FullName;
        else if (checkFullname) {
          if (checkByFullName && GetAssemblyFullname(f.FullName) == name)
            return f.FullName;
        }
      }
      return null;
    }
    Assembly LoadInternal(string fileName) {
      Assembly result = GetLoaded(fileName);
      if (result != null) return result;
      if (File.Exists(fileName)) {
        string assemblyFullName = GetAssemblyFullname(fileName);
        // A DLL in a registered directory whose name matches this file's assembly takes precedence
        // over the path that was passed in.
        string newFileName = FindInDirectoriesInternal(assemblyFullName);
        if (!string.IsNullOrEmpty(newFileName))
          fileName = newFileName;
        try {
          result = Assembly.LoadFrom(fileName);
        } catch {
          try {
            byte[] fileBytes = File.ReadAllBytes(fileName);
            result = Assembly.Load(fileBytes);
          } catch { }
        }
      } else {
        try {
          // A path that does not exist is treated as an assembly display name.
          result = Assembly.Load(fileName);
        } catch { }
      }
      // Recording the result lets later GetLoaded calls and resolve events return it without
      // loading it again.
      if (result != null && !_Loaded.Contains(result))
        _Loaded.Add(result);
      return result;
    }
    /// <summary>
    /// Two passes: a file-name match in any directory wins over a full-name match in an earlier
    /// directory.
    /// </summary>
    string FindInDirectoriesInternal(string name) {
      string result;
      string shortNameResult;
      foreach (string d in _Dirs) {
        result = FindInDirectory(name, d, false);
        if (!string.IsNullOrEmpty(result))
          return result;
      }
      foreach (string d in _Dirs) {
        shortNameResult = FindInDirectory(name, d, true);
        if (!string.IsNullOrEmpty(shortNameResult))
          return shortNameResult;
      }
        return null;
    }
    /// <summary>
    /// The first call creates the shared instance, which also hooks AssemblyResolve.
    /// </summary>
    public static Assembly Load(string fileName) {
      if (_Instance == null)
        _Instance = new UnitTestAssemblyResolver();
      return _Instance.LoadAssembly(fileName);
    }
    public Assembly LoadAssembly(string fileName) {
      if (_Instance != null)
        return _Instance.LoadInternal(fileName);
      return LoadInternal(fileName);
    }
    public static void RemovePath(string path) {
      if (_Instance == null)
        _Instance = new UnitTestAssemblyResolver();
      _Instance.RemoveDirectory(path);
    }
    /// <summary>
    /// Paths that do not exist on disk are ignored, even if they are in the list; comparison is by
    /// exact string.
    /// </summary>
    public void RemoveDirectory(string path) {
      if (!Directory.Exists(path))
        return;
      if (_Instance != null && _Instance._Dirs.Contains(path)) {
        _Instance._Dirs.Remove(path);
        return;
      }
      if (_Dirs != null && _Dirs.Contains(path))
        _Dirs.Remove(path);
    }
    public static void AddPath(string path) {
      if (_Instance == null)
        _Instance = new UnitTestAssemblyResolver();
      _Instance.AddDirectory(path);
    }
    /// <summary>
    /// Paths that do not exist are not added, and neither are duplicates.
    /// </summary>
    public void AddDirectory(string path) {
      if (!Directory.Exists(path))
        return;
      if (_Instance != null && !_Instance._Dirs.Contains(path)) {
        _Instance._Dirs.Add(path);
        return;
      }
      if (_Dirs != null && !_Dirs.Contains(path))
        _Dirs.Add(path);
    }
    /// <summary>
    /// A null lease keeps this remoted object alive for as long as its domain lives.
    /// </summary>
    public override object InitializeLifetimeService() {
      return null;
    }
    public static string FindInDirectories(string name) {
      if (_Instance == null)
        _Instance = new UnitTestAssemblyResolver();
      return _Instance.FindInDirectoriesInternal(name);
    }
    /// <summary>
    /// Resolution order: already-loaded list, then the registered directories, then args.Name taken
    /// as a path; any exception returns null, which leaves the request unresolved by this handler.
    /// </summary>
    Assembly CurrentDomain_AssemblyResolve(object sender, ResolveEventArgs args) {
      Assembly result = GetLoaded(args.Name);
      if (result != null) 
        return result;
      try {
        string fileName = FindInDirectoriesInternal(args.Name);
        if (!string.IsNullOrEmpty(fileName))
          return LoadAssembly(fileName);
        result = Assembly.LoadFrom(args.Name);
        if (result != null && !_Loaded.Contains(result))
          _Loaded.Add(result);
      } catch {
        return null;
      }
      return result;
    }
  }
}
