/*
 * Captures a file's path, length and last write time, and writes and reads them with BinaryWriter
 * and BinaryReader in that order: a length-prefixed string, an Int64 size and the time as Int64
 * ticks. Match compares two signatures field by field.
 */
using System.IO;
namespace DevExpress.SolriNex.StructuralParser {

    using System;
    using Reader = System.IO.BinaryReader;
    using Writer = System.IO.BinaryWriter;
    using FileStream = System.IO.FileStream;

    public class FileSignature {

        string _Path;
        long _Size;
        DateTime _LastChange;

        /// <summary>
        /// Used only by Read(Reader), which fills the fields directly.
        /// </summary>
        private FileSignature() {
        }

        /// <summary>
        /// FileInfo.Length throws if the path does not name an existing file, so this constructor
        /// needs the file to exist.
        /// </summary>
        public FileSignature(string path) {
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(path);
            _Path = path;
            _Size = fileInfo.Length;
            _LastChange = fileInfo.LastWriteTime;
        }

        public FileSignature(string path, long size, DateTime lastChange) {
            _Path = path;
            _Size = size;
            _LastChange = lastChange;
        }

        public void Write(Writer writer) {
            writer.Write(_Path);
            writer.Write(_Size);
            writer.Write(_LastChange.Ticks);
            writer.Flush();
        }

        /// <summary>
        /// DateTime equality compares ticks only, so a time rebuilt from ticks with kind
        /// Unspecified still matches one taken from FileInfo.LastWriteTime, which is local time.
        /// </summary>
        public bool Match(FileSignature signature) {
            return _Path == signature.Path && _LastChange == signature._LastChange && _Size == signature.Size;
        }

        public static FileSignature Read(Reader reader) {
            FileSignature fileSignature = new FileSignature();
            fileSignature._Path = reader.ReadString();
            fileSignature._Size = reader.ReadInt64();
            long ticks = reader.ReadInt64();
            DateTime dateTime = new DateTime(ticks);
            fileSignature._LastChange = dateTime;
            return fileSignature;
        }

        /// <summary>
        /// Returns null when the file does not exist; otherwise it reads one signature from the
        /// file's start, so the file must begin with a signature written by Write.
        /// </summary>
        public static FileSignature Read(string cacheFileName) {
            if (!File.Exists(cacheFileName))
                return null;

            using (Reader reader = new Reader(new FileStream(cacheFileName, FileMode.Open))) {
                FileSignature fileSignature = Read(reader);
                reader.Close();
                return fileSignature;
            }
        }

        public DateTime LastChange {
            get { return _LastChange;  }
        }

        public string Path {
            get { return _Path; }
        }

        public long Size {
            get { return _Size; }
        }
    }
}
