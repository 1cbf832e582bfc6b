// Stand-in for the vendor platform's path call (DevExpress.SolriNex.Win32.NativeMethods.GetLongPathName) that
// the text buffers make to name a file the way it is stored. There are no short (8.3) names on this file system,
// so a path's long form is the path as given.
namespace DevExpress.SolriNex.Win32
{
    public static partial class NativeMethods
    {
        public static string GetLongPathName(string path)
        {
            return path;
        }
    }
}
