using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    /// <summary>
    /// Gives CacheFileSystem its data and index streams and guards access to them.
    /// </summary>
    internal interface ICacheFileSystemStreamProvider {
        Stream CreateDataStream();
        Stream CreateIndexStream();
        void DeleteStreams();
        void BeginAccess();
        void EndAccess();
    }
}
