/*
 * Keeps a snapshot of an assembly reference's path, identifier string, last write time and file
 * size. It can tell whether the file on disk now differs from that snapshot, and whether the path
 * lies under the framework root folder.
 */
using System;
using DevExpress.SolriNex.Common;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{

  internal class AssemblyReferenceInfo
  {
    public AssemblyReferenceInfo()
    {
    }
    public AssemblyReferenceInfo(string path, string guid, DateTime lastWriteTime, long lastFileSize)
    {
      _Path = path;
      _Guid = guid;
      _LastWriteTime = lastWriteTime;
      _LastFileSize = lastFileSize;
    }

    private string _Path;
    private string _Guid;
    private DateTime _LastWriteTime;
    private long _LastFileSize;

    public bool IsSystemAssembly()
    {
      return IsSystemAssembly(_Path);
    }

    public static bool IsSystemAssembly(string path)
    {
      if (string.IsNullOrEmpty(path))
        return false;
      // Matches only when the path begins with the framework root, compared case-insensitively
      // under the invariant culture. The root appearing later in the path gives a nonzero index
      // and so false.
      return path.IndexOf(FrameworkHelper.GetFrameworkRootPath(), System.StringComparison.InvariantCultureIgnoreCase) == 0;
    }

    public bool WasChanged(string path)
    {
      FileInfo info = new FileInfo(path);
      DateTime dt = info.LastWriteTime;
      // Times are compared through their default string form, so differences finer than that
      // format shows, such as milliseconds, don't count as a change. A size difference alone is
      // enough. Reading Length throws if the file no longer exists.
      return ((dt.ToString() != LastWriteTime.ToString()) || (info.Length != LastFileSize));
    }

    public string Path
    {
      get
      {
        return _Path;
      }
      set
      {
        _Path = value;
      }
    }

    public string Guid
    {
      get
      {
        return _Guid;
      }
      set
      {
        _Guid = value;
      }
    }

    public DateTime LastWriteTime
    {
      get
      {
        return _LastWriteTime;
      }
      set
      {
        _LastWriteTime = value;
      }
    }

    public long LastFileSize
    {
      get
      {
        return _LastFileSize;
      }
      set
      {
        _LastFileSize = value;
      }
    }
  }
}
