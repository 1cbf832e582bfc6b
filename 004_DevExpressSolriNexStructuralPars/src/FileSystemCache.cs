/*
 * Stores named blobs in one data stream of 512-byte clusters, each holding 508 data bytes and then
 * a 4-byte offset of the next cluster, or -1 at the end. An index stream holds the file entries
 * and the free-cluster chain. CacheFileSystem finds files by their name's hash code through a
 * CacheFileTable read from the index stream, and reuses, frees or appends clusters so each write
 * fits its new length. A provider supplies memory streams or mutex-guarded files, and every public
 * operation except FileExists wraps its work in BeginAccess and EndAccess.
 */
#region using

using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Threading;

#endregion

namespace DevExpress.SolriNex.StructuralParser {
    /// <summary>
    /// A fixed 12-byte index record of three Int32 values in the order name hash, size, start
    /// cluster; Read and Write must keep that order.
    /// </summary>
    public struct CacheFileInfo {
        public const int FileInfoSize = 3 * 4;
        public const int ClusterInfoSize = 4;

        private int _FileSize;
        private int _StartCluster;
        private int _FileNameHash;

        public CacheFileInfo(int fileNameHash, int fileSize, int startCluster) {
            _FileNameHash = fileNameHash;
            _FileSize = fileSize;
            _StartCluster = startCluster;
        }
        /// <summary>
        /// Requests one record's 12 bytes into a buffer and parses them from there.
        /// </summary>
        public void Read(Stream stream) {
            byte[] data = new byte[FileInfoSize];
            stream.Read(data, 0, FileInfoSize);
            using (BinaryReader reader = new BinaryReader(new MemoryStream(data))) {
                Read(reader);
            }
        }
        public void Read(BinaryReader reader) {
            _FileNameHash = reader.ReadInt32();
            _FileSize = reader.ReadInt32();
            _StartCluster = reader.ReadInt32();
        }
        public void Write(BinaryWriter writer) {
            writer.Write(_FileNameHash);
            writer.Write(_FileSize);
            writer.Write(_StartCluster);
            writer.Flush();
        }
        public int FileNameHash {
            get { return _FileNameHash; }
            set { _FileNameHash = value; }
        }
        public int FileSize {
            get { return _FileSize; }
            set { _FileSize = value; }
        }
        public int StartCluster {
            get { return _StartCluster; }
            set { _StartCluster = value; }
        }
    }

    /// <summary>
    /// Keeps the cache in memory only; each create call returns a new empty stream, so a failed
    /// version check just starts over with blank streams.
    /// </summary>
    internal class CacheFileSystemMemoryStreamProvider : ICacheFileSystemStreamProvider {
        #region ICacheFileSystemStreamProvider Members
        public Stream CreateDataStream() {
            return new MemoryStream();
        }
        public Stream CreateIndexStream() {
            return new MemoryStream();
        }
        public void DeleteStreams() {
            // Do nothing - there are no streams
        }
        public void BeginAccess() {
            // Do nothing
        }
        public void EndAccess() {
            // Do nothing
        }
        #endregion
    }

    /// <summary>
    /// File-backed provider whose mutex is named after the index file, so every instance using the
    /// same index path serializes its work through BeginAccess and EndAccess.
    /// </summary>
    internal class DefaultCacheFileSystemStreamProvider : ICacheFileSystemStreamProvider {
        private const string StrMutextNamePrefix = "CacheFileSystem-";
        private Mutex _FileMutex;
        private string _StorageFileName;
        private string _IndexFileName;
        public DefaultCacheFileSystemStreamProvider(string storageFileName, string indexFileName) {
            _StorageFileName = storageFileName;
            _IndexFileName = indexFileName;
            _FileMutex = AcquireMutex(indexFileName);
        }
        private Mutex AcquireMutex(string fileName) {
            return new Mutex(false, GetMutexName(fileName));
        }
        /// <summary>
        /// Prefixes the escaped path and cuts the name to 260 characters, so long paths that agree
        /// up to the cut share one mutex.
        /// </summary>
        private string GetMutexName(string fileName) {
            string mutexName = StrMutextNamePrefix + ReplacePathCharacters(fileName);
            if (mutexName.Length > 260)
                mutexName = mutexName.Substring(0, 260);
            return mutexName;
        }
        /// <summary>
        /// Turns every directory, path and volume separator into '?', so C:\a\b.idx becomes
        /// C??a?b.idx.
        /// </summary>
        private string ReplacePathCharacters(string fileName) {
            StringBuilder mutexName = new StringBuilder(fileName);
            mutexName.Replace(Path.AltDirectorySeparatorChar, '?');
            mutexName.Replace(Path.DirectorySeparatorChar, '?');
            mutexName.Replace(Path.PathSeparator, '?');
            mutexName.Replace(Path.VolumeSeparatorChar, '?');
            return mutexName.ToString();
        }

        #region ICacheFileSystemStreamProvider Members
        /// <summary>
        /// Opened with shared read and write so other instances can open the same files; the
        /// 512-byte buffer matches the cluster size.
        /// </summary>
        public Stream CreateDataStream() {
            return new FileStream(_StorageFileName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite, 512, FileOptions.RandomAccess);
        }
        public Stream CreateIndexStream() {
            return new FileStream(_IndexFileName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite);
        }
        public void DeleteStreams() {
            File.Delete(_IndexFileName);
            File.Delete(_StorageFileName);
        }
        /// <summary>
        /// Blocks until the mutex is owned. Each call must be matched by EndAccess on the same
        /// thread, because ReleaseMutex throws when the caller does not own the mutex.
        /// </summary>
        public void BeginAccess() {
            _FileMutex.WaitOne();
        }
        public void EndAccess() {
            _FileMutex.ReleaseMutex();
        }
        #endregion
    }

    public class CacheFileSystem {
        /// <summary>
        /// Payload bytes per cluster; the remaining 4 bytes of each 512-byte cluster hold the next
        /// cluster's offset.
        /// </summary>
        private const int IntClusterDataSize = 512 - 4;
        /// <summary>
        /// Ends a cluster chain, and stands for the start of a file or free chain that has no
        /// clusters.
        /// </summary>
        private const int IntEOF = -1;
        private ICacheFileSystemStreamProvider _StreamProvider;
        private CacheFileTable _Files;
        private Stream _DataStream;
        private Stream _IndexStream;

        public CacheFileSystem() {
            _StreamProvider = new CacheFileSystemMemoryStreamProvider();
            InitStreams();
        }
        public CacheFileSystem(string storageFileName, string indexFileName) {
            _StreamProvider = new DefaultCacheFileSystemStreamProvider(storageFileName, indexFileName);
            InitStreams();
        }

        private void CreateStreams() {
            _DataStream = _StreamProvider.CreateDataStream();
            _IndexStream = _StreamProvider.CreateIndexStream();
        }
        private void DeleteStreamFiles() {
            _StreamProvider.DeleteStreams();
        }
        private void CloseStreams() {
            if (_DataStream != null)
                _DataStream.Close();
            if (_IndexStream != null)
                _IndexStream.Close();
        }
        /// <summary>
        /// Opens both streams under the lock. If the index stream fails the version check, both are
        /// closed, deleted and recreated with a fresh version header. The file table is then read
        /// from the index stream.
        /// </summary>
        private void InitStreams() {
            _StreamProvider.BeginAccess();
            try {
                CreateStreams();
                if (!CacheUtils.CheckVersion(_IndexStream)) {
                    CloseStreams();
                    DeleteStreamFiles();
                    CreateStreams();
                    CacheUtils.WriteCacheVersion(_IndexStream);
                }
                _Files = new CacheFileTable(_IndexStream);
            } finally {
                _StreamProvider.EndAccess();
            }
        }
        /// <summary>
        /// Uses length / 508 + 1 for any non-zero length: 1000 bytes give 2 clusters, and 508 bytes
        /// also give 2, the second holding no data. AllocateClusters sizes old and new contents
        /// with this same formula, so the two counts agree.
        /// </summary>
        private int GetClusterCount(long fileDataLength) {
            if (fileDataLength == 0) return 0;
            return (int)(fileDataLength / IntClusterDataSize) + 1;
        }
        /// <summary>
        /// Reads from fileData's current position but sizes by its Length, so the stream should sit
        /// at its start. Every chunk but the last is 508 bytes, so 1000 bytes split as 508 and 492.
        /// </summary>
        private List<byte[]> SplitFileDataByClusters(Stream fileData) {
            List<byte[]> list = new List<byte[]>();
            byte[] data;
            long length = fileData.Length;
            if (length == 0) return list;
            int count = GetClusterCount(length);
            int i;
            for (i = 0; i < count - 1; i++) {
                data = new byte[IntClusterDataSize];
                fileData.Read(data, 0, IntClusterDataSize);
                list.Add(data);
            }
            int lastSize = (int)length - ((count - 1) * IntClusterDataSize);
            data = new byte[lastSize];
            fileData.Read(data, 0, lastSize);
            list.Add(data);
            return list;
        }
        /// <summary>
        /// Seeks relatively when the distance is smaller than the target offset and absolutely
        /// otherwise. At 1024, moving to 1532 seeks 508 from the current position, while moving to
        /// 0 seeks from the beginning.
        /// </summary>
        private void SetStreamPosition(long currentOffset) {
            long oldPosition = _DataStream.Position;
            if (currentOffset == _DataStream.Position) return;
            long delta = currentOffset - oldPosition;
            if (Math.Abs(delta) < currentOffset) {
                _DataStream.Seek(delta, SeekOrigin.Current);
                return;
            }
            _DataStream.Seek(currentOffset, SeekOrigin.Begin);
        }
        /// <summary>
        /// Pads a short last chunk with zeros to 508 bytes, so the link field always sits at
        /// cluster start + 508.
        /// </summary>
        private void WriteDataBuffer(List<byte[]> clusteredData, int i) {
            byte[] data = clusteredData[i];
            int dataLength = data.Length;
            _DataStream.Write(data, 0, dataLength);
            if (dataLength < IntClusterDataSize) {
                int paddingLength = IntClusterDataSize - dataLength;
                byte[] paddingData = new byte[paddingLength];
                _DataStream.Write(paddingData, 0, paddingLength);
            }
        }
        /// <summary>
        /// Writes the first 4 of the 8 bytes BitConverter gives for the long, which on
        /// little-endian platforms are its low-order bytes; ReadNextOffset reads them back as an
        /// Int32.
        /// </summary>
        private void WriteOffset(long nextOffset) {
            _DataStream.Write(BitConverter.GetBytes(nextOffset), 0, 4);
        }
        /// <summary>
        /// Reads the link at the current position, so callers first move to cluster start + 508 or
        /// have just read that cluster's data bytes.
        /// </summary>
        private int ReadNextOffset() {
            int nextOffset;
            byte[] data = new byte[4];
            _DataStream.Read(data, 0, 4);
            nextOffset = BitConverter.ToInt32(data, 0);
            return nextOffset;
        }
        /// <summary>
        /// Returns, in order, the cluster offsets that will hold fileData, comparing the cluster
        /// count of its length with that of the stored size. Equal counts reuse the existing chain,
        /// and fewer keep the leading clusters and free the rest. More keep the chain and add
        /// clusters from the free chain's head, then from the end of the data stream. A 3-cluster
        /// file rewritten with 1000 bytes keeps its first two clusters and frees the third.
        /// </summary>
        private ClusterList AllocateClusters(int fileNameHash, Stream fileData) {
            int startCluster = _Files.GetStartCluster(fileNameHash);
            int fileSize = -1;
            int freeClusters = _Files.GetFreeClustersCount();
            int clusterCount = 0;
            if (startCluster == IntEOF) {
                fileSize = -1;
                clusterCount = 0;
            } else {
                fileSize = _Files.GetFileSize(fileNameHash);
                clusterCount = GetClusterCount(fileSize);
            }

            ClusterList result = new ClusterList();
            int fileDataClusters = GetClusterCount(fileData.Length);
            if (fileDataClusters == clusterCount) {
                return ReadFileClusters(startCluster);
            } else if (fileDataClusters < clusterCount) {
                int freedClusters = clusterCount - fileDataClusters;
                ClusterList fileClusters = ReadFileClusters(startCluster);
                result.AddRange(fileClusters.GetRange(0, fileDataClusters));
                AddToFreeClusters(fileClusters.GetRange(fileDataClusters, freedClusters));
                return result;
            } else if (fileDataClusters > clusterCount) {
                result.AddRange(ReadFileClusters(startCluster));
                int neededNewClusters = fileDataClusters - clusterCount;
                // Reads one cluster past the need, so the cluster after the last one taken can
                // become the free chain's new head.
                ClusterList freePrelimClusters = ReadFileClusters(_Files.GetStartFreeCluster(), neededNewClusters + 1);
                // Strictly less: when the need equals the free count, no cluster is left to become
                // the head, so that case takes the whole chain below.
                if (neededNewClusters < freeClusters) {
                    result.AddRange(freePrelimClusters.GetRange(0, neededNewClusters));
                    SetFreeClusters(freeClusters - neededNewClusters, freePrelimClusters[neededNewClusters]);
                    return result;
                } else {
                    result.AddRange(freePrelimClusters); // allocate all free clusters in data stream
                    MarkFreeClustersAsReleased(); // erase whole free cluster chain
                    neededNewClusters -= freeClusters; // remove the already allocated clusters from the list
                    // New clusters are laid end to end past the current end of the data stream,
                    // 512 bytes apart, and Write fills them in order.
                    int endDataStream = (int)_DataStream.Length;
                    for (int i = 0; i < neededNewClusters; i++) {
                        result.Add(endDataStream);
                        endDataStream += (IntClusterDataSize + 4);
                    }
                    return result;
                }
            }
            return result;
        }
        /// <summary>
        /// Empties the free chain in the index by setting its count to 0 and its head to -1; the
        /// clusters themselves are not touched.
        /// </summary>
        private void MarkFreeClustersAsReleased() {
            int freeClusters = _Files.GetFreeClustersCount();
            if (freeClusters == 0) return;
            _Files.UpdateFreeClusterInfo(_IndexStream, 0, IntEOF);
        }
        /// <summary>
        /// Expects a non-empty list whose clusters already link to each other, like a tail cut from
        /// a file's chain. If the free chain is empty, the tail keeps the file's -1 end marker.
        /// Otherwise its last link is rewritten to the old head.
        /// </summary>
        private void AddToFreeClusters(List<int> list) { // [1 -> 2 -> EOF] + [3 -> 4] = [3 -> 4 -> 1 -> 2 -> EOF]
            int startFreeCluster = _Files.GetStartFreeCluster();
            int freeClusters = _Files.GetFreeClustersCount();
            if (startFreeCluster == IntEOF || freeClusters == 0) {
                _Files.UpdateFreeClusterInfo(_IndexStream, list.Count, list[0]);
                return;
            } else {
                long lastFreeCluster = list[list.Count - 1];
                SetStreamPosition(lastFreeCluster + IntClusterDataSize);
                WriteOffset(startFreeCluster);
                _Files.UpdateFreeClusterInfo(_IndexStream, freeClusters + list.Count, list[0]);
            }
        }
        private void SetFreeClusters(int freeClustersCount, int startCluster) {
            _Files.UpdateFreeClusterInfo(_IndexStream, freeClustersCount, startCluster);
        }
        /// <summary>
        /// Follows links from startCluster until -1, reading each link at offset + 508; a start of
        /// -1 gives an empty list.
        /// </summary>
        private ClusterList ReadFileClusters(int startCluster) {
            ClusterList list = new ClusterList();
            if (startCluster == IntEOF) return list;
            list.Add(startCluster);
            SetStreamPosition(startCluster + IntClusterDataSize);
            int offset = ReadNextOffset();
            while (offset != IntEOF) {
                list.Add(offset);
                SetStreamPosition(offset + IntClusterDataSize);
                offset = ReadNextOffset();
            }
            return list;
        }
        /// <summary>
        /// Same walk, but it stops once count clusters are listed.
        /// </summary>
        private ClusterList ReadFileClusters(int startCluster, int count) {
            ClusterList list = new ClusterList();
            if (startCluster == IntEOF) return list;
            list.Add(startCluster);
            SetStreamPosition(startCluster + IntClusterDataSize);
            int offset = ReadNextOffset();
            while (offset != IntEOF && list.Count != count) {
                list.Add(offset);
                SetStreamPosition(offset + IntClusterDataSize);
                offset = ReadNextOffset();
            }
            return list;
        }
        /// <summary>
        /// Returns null for a null name or an unknown hash, and an empty stream for a file with no
        /// clusters. Otherwise it copies each cluster's data, follows the link after it, and trims
        /// the result to the stored size. A 1000-byte file reads 1016 bytes from two clusters and
        /// is cut to 1000.
        /// </summary>
        public Stream Read(string fileName) {
            if (fileName == null) return null;
            _StreamProvider.BeginAccess();
            // Files are keyed by string.GetHashCode, so names with equal hash codes refer to the
            // same entry.
            int fileNameHash = fileName.GetHashCode();
            try {
                _Files.UpdateTable(_IndexStream, fileNameHash, false);
                if (!_Files.Contains(fileNameHash)) {
                    return null;
                }
                int nextCluster = _Files.GetStartCluster(fileNameHash);
                if (nextCluster == IntEOF) return new MemoryStream();
                MemoryStream fileData = new MemoryStream();
                byte[] data = new byte[IntClusterDataSize];
                int bytesRead = 0;
                while (nextCluster != IntEOF) {
                    SetStreamPosition(nextCluster);
                    bytesRead = _DataStream.Read(data, 0, IntClusterDataSize);
                    fileData.Write(data, 0, bytesRead);
                    nextCluster = ReadNextOffset();
                }
                fileData.Seek(0, SeekOrigin.Begin);
                fileData.SetLength((long)_Files.GetFileSize(fileNameHash));
                return fileData;
            } finally {
                _StreamProvider.EndAccess();
            }
        }
        /// <summary>
        /// Allocates clusters, records the new size and start cluster in the index, then writes
        /// each chunk followed by its link, the last link being -1. An empty stream gets start
        /// cluster -1 and writes no data, and AllocateClusters frees any clusters the file held.
        /// </summary>
        public void Write(string fileName, Stream fileData) {
            if (fileName == null) return;
            _StreamProvider.BeginAccess();
            int fileNameHash = fileName.GetHashCode();
            try {
                _Files.UpdateTable(_IndexStream, fileNameHash, true);
                ClusterList clusters = AllocateClusters(fileNameHash, fileData);
                int startCluster = IntEOF;
                if (clusters.Count > 0)
                    startCluster = clusters[0];
                // The length is stored as an int, so contents must fit in that range.
                _Files.UpdateFileInfo(_IndexStream, fileNameHash, (int)fileData.Length, startCluster);
                List<byte[]> clusteredData = SplitFileDataByClusters(fileData);
                int clusteredDataCount = clusteredData.Count;
                long currentOffset = startCluster, nextOffset = IntEOF;
                for (int i = 0; i < clusteredDataCount; i++) {
                    currentOffset = clusters[i];
                    if (i < clusteredDataCount - 1)
                        nextOffset = clusters[i + 1];
                    else
                        nextOffset = IntEOF;
                    SetStreamPosition(currentOffset);
                    WriteDataBuffer(clusteredData, i);
                    WriteOffset(nextOffset);
                }
                _DataStream.Flush();
            } finally {
                _StreamProvider.EndAccess();
            }
        }
        /// <summary>
        /// Frees the file's clusters by allocating for an empty stream, then drops its entry,
        /// rewrites the table and truncates the index stream where the write ended.
        /// </summary>
        public void Remove(string fileName) {
            if (fileName == null) return;
            int fileNameHash = fileName.GetHashCode();
            _StreamProvider.BeginAccess();
            try {
                _Files.UpdateTable(_IndexStream, fileNameHash, false);
                if (!FileExists(fileName)) return;
                _Files.UpdateTable(_IndexStream, fileNameHash, true);
                MemoryStream newData = new MemoryStream();
                AllocateClusters(fileNameHash, newData);
                _Files.RemoveFileInfo(fileNameHash);
                _Files.Write(_IndexStream);
                _IndexStream.SetLength(_IndexStream.Position);
                _DataStream.Flush();
            } finally {
                _StreamProvider.EndAccess();
            }
        }
        /// <summary>
        /// Consults only the in-memory table, without taking the lock or refreshing the table from
        /// the index stream.
        /// </summary>
        public bool FileExists(string fileName) {
            if (fileName == null) return false;
            int fileNameHash = fileName.GetHashCode();
            return _Files.Contains(fileNameHash);
        }
        /// <summary>
        /// Only the index entry gets the new hash; the data stream is not touched.
        /// </summary>
        public void RenameFile(string fileName, string newFileName) {
            _StreamProvider.BeginAccess();
            try {
                if (fileName == null || newFileName == null) return;
                int fileNameHash = fileName.GetHashCode();
                int newFileNameHash = newFileName.GetHashCode();
                _Files.RenameFileInfo(_IndexStream, fileNameHash, newFileNameHash);
            } finally {
                _StreamProvider.EndAccess();
            }
        }
        /// <summary>
        /// Drops the table and closes both streams under the lock, swallowing any exception;
        /// nothing here reopens them.
        /// </summary>
        public void Close() {
            _StreamProvider.BeginAccess();
            try {
                try {
                    _Files = null;
                    CloseStreams();
                } catch { }
            } finally {
                _StreamProvider.EndAccess();
            }
        }
        /// <summary>
        /// Closes and deletes the backing streams, swallowing errors; with the memory provider
        /// nothing is deleted.
        /// </summary>
        public void DeleteStreams() {
            _StreamProvider.BeginAccess();
            try {
                try {
                    CloseStreams();
                    DeleteStreamFiles();
                } catch { }
            } finally {
                _StreamProvider.EndAccess();
            }
        }
    }
}
