// Stand-in for the vendor platform's file helper (DevExpress.ZenmeRix.IO.FileUtilities): whole-file
// reads and writes for the caches, and the folder a cache file goes in.
using System.IO;

namespace DevExpress.ZenmeRix.IO
{
    public static class FileUtilities
    {
        // Creates the folder of the given file path (the caches pass file names and file-name
        // prefixes) when it does not exist yet.
        public static void CreateDirectoryIfNecessary(string path)
        {
            string folder = string.IsNullOrEmpty(path) ? null : Path.GetDirectoryName(path);
            if (!string.IsNullOrEmpty(folder) && !Directory.Exists(folder))
                Directory.CreateDirectory(folder);
        }

        public static byte[] ReadFile(string path)
        {
            return File.ReadAllBytes(path);
        }

        // Writes the whole stream, from its start, to the file.
        public static void WriteFile(string path, Stream stream)
        {
            stream.Position = 0;
            using (FileStream file = File.Create(path))
                stream.CopyTo(file);
        }
    }
}
