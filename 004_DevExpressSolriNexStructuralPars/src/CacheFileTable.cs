/*
 * Keeps an in-memory table of fixed-size index records, each a file-name hash with a size and a
 * start cluster, and mirrors changes into the index stream. The constructor loads every record
 * from the stream, then makes sure a reserved free-cluster entry exists, appending one with size 0
 * and start -1 if it is missing. A list holds the entries in stream order, and a dictionary maps
 * each hash to its list index. That index also fixes the record's byte offset through
 * SetStreamPosition. Add, update and rename calls write their record at once, while UpdateTable
 * rereads records that other writers may have changed.
 */
namespace DevExpress.SolriNex.StructuralParser {
    using System;
    using System.IO;
    using System.Collections;
    using System.Collections.Generic;
    using Reader = System.IO.BinaryReader;
    using Writer = System.IO.BinaryWriter;
    using Hash = System.Collections.Hashtable;

    public class CacheFileTable {

        /// <summary>
        /// Entries in record order: an entry's list index is also its slot in the index stream.
        /// </summary>
        private List<CacheFileInfo> _FileInfoList;
        /// <summary>
        /// Maps each file-name hash to its index in _FileInfoList; Dictionary.Add allows each hash
        /// only once, so a stream holding the same hash twice makes Read throw.
        /// </summary>
        private Dictionary<int, int> _FileInfoPositions;
        /// <summary>
        /// The key the index files hold for the free-cluster entry ("FREE_CLUSTERS".GetHashCode()
        /// under Mono, where the program runs), kept as a number so that every process finds the
        /// entry, also where string hashing changes from one process to the next.
        /// </summary>
        private int INT_FreeClustersId = 1420192480;

        public CacheFileTable(Stream indexStream) {
            _FileInfoList = new List<CacheFileInfo>();
            _FileInfoPositions = new Dictionary<int, int>();
            Read(indexStream);
            // Runs after Read because Read clears both collections; the reverse order would wipe
            // out a free-cluster entry added first.
            InititalizeFreeClusters(indexStream);
        }

        #region Internal methods

        void InititalizeFreeClusters(Stream stream){
            if (!Contains(INT_FreeClustersId))
                Add(stream, INT_FreeClustersId, 0, -1);
        }

        void AddFilePosition(int fileNameHash, int position) {
            _FileInfoPositions.Add(fileNameHash, position);
        }

        int GetFilePosition(int fileNameHash) {
            return _FileInfoPositions[fileNameHash];
        }

        /// <summary>
        /// Appends at the end, so the new slot is the old Count, and writes that record at once;
        /// with 3 entries the new one gets index 3, byte offset 3*12+4 = 40.
        /// </summary>
        void Add(Stream stream, int fileNameHash, int fileSize, int startCluster) {
            CacheFileInfo fileInfo = new CacheFileInfo(fileNameHash, fileSize, startCluster);
            int index  = _FileInfoList.Count;
            _FileInfoList.Add(fileInfo);
            AddFilePosition(fileNameHash, index);
            Write(stream, null, index, fileInfo);
        }

        public int GetStartFreeCluster() {
            return GetStartCluster(INT_FreeClustersId);
        }

        void SetStreamPosition(Stream stream, int fileInfoIndex){
            // Records are 12 bytes each and begin after one leading int, so index 2 lands at
            // 2*12+4 = 28.
            long newPosition = fileInfoIndex * 12 + sizeof(int);
            long streamPosition = stream.Position;
            long delta = newPosition - streamPosition;
            
            if (delta == 0)
                return;

            // Seeks relative to the current position when the jump is shorter than that position,
            // otherwise from the start; from 40 to 28, delta -12 is shorter than 40, so it seeks
            // relatively, while at position 0 the test is always false and the seek is absolute.
            if (Math.Abs(delta) < streamPosition) {
                stream.Seek(delta, SeekOrigin.Current);
                return;
            }
            stream.Seek(newPosition, SeekOrigin.Begin);
        }

        CacheFileInfo Read(Stream stream, Reader reader, int fileInfoIndex) {
            SetStreamPosition(stream, fileInfoIndex);
            CacheFileInfo fileInfo;
            fileInfo = new CacheFileInfo();
            // Read(Stream) passes its shared BinaryReader for the whole loop; single reloads pass
            // null and let the entry read from the stream itself.
            if (reader != null)
                fileInfo.Read(reader);
            else
                fileInfo.Read(stream);
            return fileInfo;
        }

        /// <summary>
        /// Adds the hash when it is unknown; otherwise it overwrites size and start cluster in the
        /// entry at its existing index, keeps that slot and rewrites only that one record.
        /// </summary>
        public void UpdateFileInfo(Stream stream, int fileNameHash, int fileSize, int startCluster) {
            if (!Contains(fileNameHash)) {
                Add(stream, fileNameHash, fileSize, startCluster);
                return;
            }
            int index = GetFilePosition(fileNameHash);
            CacheFileInfo oldInfoData = _FileInfoList[index];
            oldInfoData.FileSize = fileSize;
            oldInfoData.StartCluster = startCluster;
            _FileInfoList[index] = oldInfoData;
            Write(stream, null, index, oldInfoData);
        }

        /// <summary>
        /// Keeps the entry at the same index and slot and only rekeys it; an unknown old hash is
        /// ignored, while a new hash already present makes Dictionary.Add throw after the old key
        /// is gone.
        /// </summary>
        public void RenameFileInfo(Stream stream, int oldFileNameHash, int newFileNameHash) {
            if (!Contains(oldFileNameHash))
                return;
            int index = GetFilePosition(oldFileNameHash);
            CacheFileInfo oldInfoData = _FileInfoList[index];
            oldInfoData.FileNameHash = newFileNameHash;
            _FileInfoList[index] = oldInfoData;
            _FileInfoPositions.Remove(oldFileNameHash);
            _FileInfoPositions.Add(newFileNameHash, index);
            Write(stream, null, index, oldInfoData);
        }

        public void UpdateFreeClusterInfo(Stream stream, int freeClustersCount, int startCluster) {
            UpdateFileInfo(stream, INT_FreeClustersId, freeClustersCount, startCluster);
        }

        /// <summary>
        /// Rereads the record at the hash's known slot and puts the in-memory hash back on it;
        /// GetFilePosition throws for a hash not in the table, and the constructor's free-cluster
        /// entry keeps ReloadFreeClusters out of that case.
        /// </summary>
        void ReloadFileInfo(Stream stream, int fileNameHash) {
            int index = GetFilePosition(fileNameHash);
            CacheFileInfo fileInfo = Read(stream, null, index);
            fileInfo.FileNameHash = fileNameHash;
            _FileInfoList[index] = fileInfo;
        }

        void ReloadFreeClusters(Stream stream) {
            ReloadFileInfo(stream, INT_FreeClustersId);
        }

        /// <summary>
        /// Brings the table in line with a stream that other code may have written: a known hash
        /// has only its own record reread, and for an unknown hash the whole table is reread unless
        /// the stream length shows that no record was added.
        /// </summary>
        public void UpdateTable(Stream stream, int fileNameHash, bool reloadFreeClusters) {
            if (reloadFreeClusters) 
                ReloadFreeClusters(stream);
            if (Contains(fileNameHash)) {
                ReloadFileInfo(stream, fileNameHash);
                return;
            }

            // Leading int plus one 12-byte record per entry: with 5 entries a 64-byte stream means
            // nothing was appended, so the full reread is skipped.
            if (stream.Length == _FileInfoList.Count * 12 + sizeof(int)) {
                return;
            }
            
            Read(stream);
        }

        void Write(Stream stream, Writer streamWriter, int fileInfoIndex, CacheFileInfo fileInfo) {
            Writer writer = streamWriter;
            // The single-record paths pass no writer, so a new BinaryWriter is made over the
            // stream for each such write.
            if (writer == null)
                writer = new Writer(stream);

            SetStreamPosition(stream, fileInfoIndex);
            fileInfo.Write(writer);
        }

        /// <summary>
        /// Dividing the whole length, leading int included, still gives the record count because
        /// that int is shorter than one record: 4+3*12 = 40 bytes gives 40/12 = 3.
        /// </summary>
        int GetRecordsCount(Stream stream) {
            if (stream.Length == 0)
                return 0;
            return (int)(stream.Length / 12);
        }

        #endregion

        #region Public methods

        public bool Contains(int fileNameHash) {
            return _FileInfoPositions.ContainsKey(fileNameHash);
        }

        /// <summary>
        /// Unknown hashes return -1, the same start value a new free-cluster entry gets.
        /// </summary>
        public int GetStartCluster(int fileNameHash) {
            if (!Contains(fileNameHash))
                return -1;
            int index = GetFilePosition(fileNameHash);
            return _FileInfoList[index].StartCluster;
        }

        public int GetFileSize(int fileNameHash) {
            if (!Contains(fileNameHash))
                return -1;
            int index = GetFilePosition(fileNameHash);
            return _FileInfoList[index].FileSize;
        }

        /// <summary>
        /// Discards every in-memory entry first, so a stream no longer than its leading int leaves
        /// the table empty; the capacity gets two spare slots beyond the record count.
        /// </summary>
        public void Read(Stream stream) {
            _FileInfoList.Clear();
            _FileInfoPositions.Clear();

            if (stream.Length <= sizeof(int))
                return;

            int recordsCount = GetRecordsCount(stream);
            int capacity = recordsCount + 2;
            _FileInfoList.Capacity = capacity;
            _FileInfoPositions = new Dictionary<int, int>(capacity);

            Reader reader = new Reader(stream);
            for (int i = 0; i < recordsCount; i++) {
                CacheFileInfo fileInfo = Read(stream, reader, i);
                _FileInfoList.Add(fileInfo);
                AddFilePosition(fileInfo.FileNameHash, i);
            }
        }

        /// <summary>
        /// Rewrites every in-memory entry at its own slot, in list order, with one shared writer.
        /// </summary>
        public void Write(Stream stream) {
            Writer writer = new Writer(stream);

            for (int i = 0, count = _FileInfoList.Count; i < count; i++)
                Write(stream, writer, i, _FileInfoList[i]);
        }

        /// <summary>
        /// Changes only the in-memory table: later entries move down one index and the map is
        /// rebuilt to match, but nothing is written, so the stream's slots differ from the list
        /// until Write(Stream) rewrites them.
        /// </summary>
        public void RemoveFileInfo(int fileNameHash) {
            if (!Contains(fileNameHash))
                return;
            int index = GetFilePosition(fileNameHash);
            _FileInfoList.RemoveAt(index);
            _FileInfoPositions.Clear();
            for (int i = 0, count = _FileInfoList.Count; i < count; i++) {
                CacheFileInfo fileInfo = _FileInfoList[i];
                AddFilePosition(fileInfo.FileNameHash, i);
            }
        }

        /// <summary>
        /// The free-cluster entry keeps its cluster count in the file-size field, where
        /// UpdateFreeClusterInfo writes it.
        /// </summary>
        public int GetFreeClustersCount() {
            return GetFileSize(INT_FreeClustersId);
        }
        #endregion
    }
}
