/*
 * Writes a binary stream in which each string becomes an Int32 index into a LiteStringTable, with
 * new strings added on first use, and writes files as their Name. WriteTable must be called after
 * all other writes, because it emits the count and then every registered string in index order for
 * the reader's ReadTable.
 */
#region using directives

using System.IO;

#endregion

namespace DevExpress.SolriNex.StructuralParser {
    internal class LiteDataWriter : BinaryWriter {
        private LiteStringTable _Strings;
        private BinaryWriter _Table;
        private ProjectElement _Project;

        public LiteDataWriter(Stream output, BinaryWriter table) : this(output, table, null) { }
        public LiteDataWriter(Stream output, BinaryWriter table, ProjectElement project)
            : base(output) {
            _Strings = new LiteStringTable();
            _Table = table;
            _Project = project;
        }

        protected override void Dispose(bool disposing) {
            _Table.Close();
            base.Dispose(disposing);
        }

        public void WriteTable() {
            int count = _Strings.Count;
            _Table.Write(count);
            for (int i = 0; i < count; i++) {
                string value = _Strings.GetString(i);
                _Table.Write(value);
            }
        }

        public override void Write(string value) {
            int index = _Strings.IndexOf(value);
            Write(index);
        }

        public void WriteFile(ISourceFile file) {
            if (file == null) {
                // -1 is the index the reader's string table maps to null, so the reader's ReadFile
                // yields null for it.
                int badIndex = -1;
                Write(badIndex);
                return;
            }

            string path = file.Name;
            Write(path);
        }

        public ProjectElement Project {
            get { return _Project; }
        }
    }
}
