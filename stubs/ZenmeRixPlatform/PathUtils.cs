// Stand-in for the vendor platform's path helper (DevExpress.ZenmeRix.IO.PathUtils): turns a
// reference's file path, which may be written as a file: URI, into a local path.
using System;

namespace DevExpress.ZenmeRix.IO
{
    public static class PathUtils
    {
        public static string GetLocalPath(string path)
        {
            Uri uri;
            if (!string.IsNullOrEmpty(path) && Uri.TryCreate(path, UriKind.Absolute, out uri) && uri.IsFile)
                return uri.LocalPath;
            return path;
        }
    }
}
