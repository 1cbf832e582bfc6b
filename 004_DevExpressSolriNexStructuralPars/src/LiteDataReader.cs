/*
 * Reads a binary stream in which strings are stored as Int32 indexes into a separate string table,
 * and turns file paths back into ISourceFile objects. ReadTable must run first: it fills the
 * LiteStringTable from the table reader, and each later ReadString call maps an index back through
 * it, with -1 giving null. ReadFile reads such a path and resolves it in one of three ways:
 * through a single supplied file, through a cache keyed by path, or through the project's
 * FindDiskFile, whose result is then cached.
 */
#region using directives

using System.Collections.Generic;
using System.IO;

#endregion

namespace DevExpress.SolriNex.StructuralParser {
    internal class LiteDataReader : BinaryReader {
        private LiteStringTable _Strings;
        private BinaryReader _Table;
        private ProjectElement _Project;
        /// <summary>
        /// Path-to-file cache that also keeps FindDiskFile results, including null ones, so each
        /// path is looked up through the project at most once.
        /// </summary>
        private Dictionary<string, ISourceFile> _FileTable;
        private ISourceFile _FirstFile;

        public LiteDataReader(Stream input, BinaryReader table) : this(input, table, null, null) { }
        public LiteDataReader(Stream input, BinaryReader table, ProjectElement project) : this(input, table, project, null) { }
        public LiteDataReader(Stream input, BinaryReader table, ProjectElement project, ISourceFileCollection files)
            : base(input) {
            _Strings = new LiteStringTable();
            _Table = table;
            _Project = project;
            _FileTable = new Dictionary<string, ISourceFile>();
            AddFiles(files);
        }

        private void AddFiles(ISourceFileCollection files) {
            if (files == null || files.Count == 0)
                return;

            // A single file is not put into _FileTable; GetSourceFileByFileName returns it for
            // every path.
            if (files.Count == 1) {
                _FirstFile = files[0];
                return;
            }

            for (int i = 0; i < files.Count; i++) {
                ISourceFile file = files[i];
                if (file != null)
                    AddFile(file, file.Name);
            }
        }

        private ISourceFile GetSourceFileByFileName(string path) {
            ISourceFile result = null;

            // When a single file was supplied, every path maps to that file, whatever its name.
            if (_FirstFile != null)
                return _FirstFile;

            if (_FileTable.ContainsKey(path))
                return _FileTable[path];

            // Reached only through ReadFile, which returns earlier when _Project is null.
            result = _Project.FindDiskFile(path);
            AddFile(result, path);
            return result;
        }

        private void AddFile(ISourceFile result, string path) {
            _FileTable[path] = result;
        }

        protected override void Dispose(bool disposing) {
            // Disposing this reader also closes the table reader.
            _Table.Close();
            base.Dispose(disposing);
        }

        public void ReadTable() {
            int count = _Table.ReadInt32();
            for (int i = 0; i < count; i++) {
                string value = _Table.ReadString();
                // Indexes are assigned in read order, so they match the order in which the writer
                // emitted the table; a repeated string makes RegisterString throw from
                // Dictionary.Add.
                _Strings.RegisterString(value);
            }
        }

        public override string ReadString() {
            int index = ReadInt32();
            return _Strings.GetString(index);
        }

        public ISourceFile ReadFile() {
            string path = ReadString();
            if (string.IsNullOrEmpty(path))
                return null;

            if (_Project == null)
                return null;

            return GetSourceFileByFileName(path);
        }

        public ProjectElement Project {
            get { return _Project; }
        }
    }
}
