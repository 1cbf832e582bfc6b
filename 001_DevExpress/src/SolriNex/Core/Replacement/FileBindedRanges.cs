/*
 * Collects source ranges per file in two lists, ranges to reformat and ranges to join as linked
 * identifiers, and later acts on them through each file's text buffer. FileBindedRangesCollection
 * finds or creates one FileBindedRanges per file path and forwards each Add call to it, then
 * Format and AddMultiLinks walk every file in turn. Ranges are stored wrapped with the buffer as
 * BindedRange objects and read back through their Range. ToFileSourceRangeCollection flattens the
 * stored format ranges into FileSourceRange items tied to the active solution's source files.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement {
    public class FileBindedRanges {
        /// <summary>
        /// Format and link ranges are kept apart: Format reads only the first list and
        /// AddMultiLinks only the second.
        /// </summary>
        ArrayList _FormatRanges;
        ArrayList _LinkRanges;
        DevExpress.ZenmeRix.TextBuffers.ITextBuffer _Buffer;

        /// <summary>
        /// Throws ArgumentException unless the path names an existing file; a buffer already open
        /// for the path is reused, otherwise the file is opened.
        /// </summary>
        public FileBindedRanges(string path) {
            if ((path == null) || (path == string.Empty) || !System.IO.File.Exists(path))
                throw new ArgumentException("file path should be assigned", "path");
            _FormatRanges = new ArrayList();
            _LinkRanges = new ArrayList();
            _Buffer = SolriNex.TextBuffers[path];
            if (_Buffer == null)
                _Buffer = SolriNex.TextBuffers.Open(path);
        }

        void AddRange(ArrayList array, SourceRange range) {
            // Empty ranges are dropped, so they never reach Format or AddMultiLinks.
            if ((array == null) || (range.IsEmpty) || (_Buffer == null))
                return;
            array.Add(new BindedRange(_Buffer, range));
        }

        SourceRange[] ArrayToSourceRanges(ArrayList array) {
            // Returns null, not an empty array, when nothing was stored; callers test for null.
            if ((array == null) || (array.Count == 0))
                return null;
            ArrayList results = new ArrayList();
            for (int i = 0; i < array.Count; i++)
                results.Add(((BindedRange)array[i]).Range);
            return (SourceRange[])results.ToArray(typeof(SourceRange));
        }

        SourceRange GetFormatRange(SourceRange range) {
            if ((range.LineCount <= 1))
                return range;
            string line = _Buffer.GetLine(range.End.Line);
            int lineLength = line.Length + 1;
            return new SourceRange(range.Start.Line, 1, range.End.Line, lineLength);
        }

        public void AddFormatRanges(SourceRangeCollection ranges) {
            if (ranges == null)
                return;
            foreach(SourceRange range in ranges)
                AddFormatRange(range);
        }
        public void AddFormatRanges(SourceRange[] ranges) {
            if (ranges == null)
                return;
            foreach(SourceRange range in ranges)
                AddFormatRange(range);
        }
        public void AddFormatRange(SourceRange range) {
            AddRange(_FormatRanges, range);
        }

        public void AddLinkRanges(SourceRangeCollection ranges) {
            if (ranges == null)
                return;
            foreach(SourceRange range in ranges)
                AddLinkRange(range);
        }
        public void AddLinkRanges(SourceRange[] ranges) {
            if (ranges == null)
                return;
            foreach(SourceRange range in ranges)
                AddLinkRange(range);
        }
        public void AddLinkRange(SourceRange range) {
            AddRange(_LinkRanges, range);
        }

        public void Format() {
            if ((_Buffer == null) || (_FormatRanges == null) || (_FormatRanges.Count == 0))
                return;
            // Ranges are formatted in ascending order of start, then end, as BindedRangesSorter
            // defines; the sort is done in place, so the stored list stays sorted afterwards.
            _FormatRanges.Sort(new BindedRangesSorter());
            for(int i = 0; i < _FormatRanges.Count; i++) {
                BindedRange bindedRange = (BindedRange)_FormatRanges[i];
                SourceRange range = GetFormatRange(bindedRange.Range);
                // Point ranges are skipped because they hold nothing to format.
                if (!range.IsPoint)
                    _Buffer.Format(range);
            }
        }

        public void AddMultiLinks() {
            if ((_Buffer == null) || (_LinkRanges == null) || (_LinkRanges.Count == 0))
                return;
            for(int i = 0; i < _LinkRanges.Count; i++) {
                BindedRange bindedRange = (BindedRange)_LinkRanges[i];
                // The text currently in the buffer at the stored range becomes the link text.
                string linkText = _Buffer.GetText(bindedRange.Range);
                SolriNex.LinkedIdentifiers.AddMultiLink(_Buffer, bindedRange.Range, linkText);
            }
        }

        /// <summary>
        /// Each read builds a new array from the stored list and yields null when the list is
        /// empty.
        /// </summary>
        public SourceRange[] LinkRanges { get { return ArrayToSourceRanges(_LinkRanges); } }
        public SourceRange[] FormatRanges { get { return ArrayToSourceRanges(_FormatRanges); } }
        /// <summary>
        /// This is the value the collection's string indexer compares against.
        /// </summary>
        public string File { get { return _Buffer != null ? _Buffer.FullName : null; } }
    }

    public class FileBindedRangesCollection : CollectionBase {
        /// <summary>
        /// Returns the entry whose File equals the given string, creating and adding one when none
        /// matches; creation throws if the file does not exist.
        /// </summary>
        FileBindedRanges GetFileBindedRanges(string file) {
            if ((file == null) || (file == string.Empty))
                return null;
            FileBindedRanges result = this[file];
            if(result == null) {
                int index = Add(new FileBindedRanges(file));
                result = this[index];
            }
            return result;
        }
        SourceFile GetSourceFile(string fileName) {
            // Returns null when no solution is active or the solution has no such file.
            SolutionElement activeSolution = SolriNex.Source.ActiveSolution;
            if (activeSolution == null)
                return null;
            return activeSolution.FindSourceFile(fileName);
        }
        public int Add(FileBindedRanges bindedRanges) {
            // A null entry is not added and -1 is returned instead of an index.
            if (bindedRanges == null)
                return -1;
            return List.Add(bindedRanges);
        }
        public void AddFormatRanges(string file, SourceRangeCollection ranges) {
            // Null or empty file names and null ranges are ignored; otherwise the ranges go to the
            // file's entry, created on first use.
            if ((file == null) || (file == string.Empty) || (ranges == null))
                return ;
            FileBindedRanges bindedRanges = GetFileBindedRanges(file);
            if (bindedRanges == null)
                return;
            bindedRanges.AddFormatRanges(ranges);
        }
        public void AddFormatRanges(string file, SourceRange[] ranges) {
            if ((file == null) || (file == string.Empty) || (ranges == null))
                return ;
            FileBindedRanges bindedRanges = GetFileBindedRanges(file);
            if (bindedRanges == null)
                return;
            bindedRanges.AddFormatRanges(ranges);
        }
        public void AddFormatRange(string file, SourceRange range) {
            if ((file == null) || (file == string.Empty) || (range.IsEmpty))
                return ;
            FileBindedRanges bindedRanges = GetFileBindedRanges(file);
            if (bindedRanges == null)
                return;
            bindedRanges.AddFormatRange(range);
        }
        public void AddLinkRanges(string file, SourceRangeCollection ranges) {
            if ((file == null) || (file == string.Empty) || (ranges == null))
                return ;
            FileBindedRanges bindedRanges = GetFileBindedRanges(file);
            if (bindedRanges == null)
                return;
            bindedRanges.AddLinkRanges(ranges);
        }
        public void AddLinkRanges(string file, SourceRange[] ranges) {
            if ((file == null) || (file == string.Empty) || (ranges == null))
                return ;
            FileBindedRanges bindedRanges = GetFileBindedRanges(file);
            if (bindedRanges == null)
                return;
            bindedRanges.AddLinkRanges(ranges);
        }
        public void AddLinkRange(string file, SourceRange range) {
            if ((file == null) || (file == string.Empty) || (range.IsEmpty))
                return ;
            FileBindedRanges bindedRanges = GetFileBindedRanges(file);
            if (bindedRanges == null)
                return;
            bindedRanges.AddLinkRange(range);
        }
        public void Format() {
            foreach(FileBindedRanges bindedRanges in this)
                bindedRanges.Format();
        }
        public void AddMultiLinks() {
            foreach(FileBindedRanges bindedRanges in this)
                bindedRanges.AddMultiLinks();
            // After every file has its links, the active document is invalidated; it is passed as
            // null when the active document is not a TextDocument.
            SolriNex.LinkedIdentifiers.Invalidate(SolriNex.Documents.Active as TextDocument);
        }

        /// <summary>
        /// Produces one FileSourceRange per stored format range. Files without format ranges add
        /// nothing, even when they hold link ranges; otherwise the file's link ranges travel in
        /// Data of its first item only. Example: format ranges A and B with link ranges L give (A,
        /// Data = L) and B with no Data set.
        /// </summary>
        public FileSourceRangeCollection ToFileSourceRangeCollection() {
            FileSourceRangeCollection results = new FileSourceRangeCollection();
            foreach(FileBindedRanges bindedRanges in this) {
                // sourceFile may be null when no solution is active or the file is not part of it.
                SourceFile sourceFile = GetSourceFile(bindedRanges.File);
                if (bindedRanges.FormatRanges == null)
                    continue;
                for(int i = 0; i < bindedRanges.FormatRanges.Length; i++) {
                    FileSourceRange fileSourceRange = new FileSourceRange(sourceFile, bindedRanges.FormatRanges[i]);
                    if (i == 0)
                        fileSourceRange.Data = bindedRanges.LinkRanges;
                    results.Add(fileSourceRange);
                }
            }
            return results;
        }
            
        /// <summary>
        /// Linear search comparing File with the string equality operator, so the match is exact
        /// and case sensitive.
        /// </summary>
        public FileBindedRanges this[string file] {
            get {
                foreach(FileBindedRanges bindedRanges in this)
                    if (bindedRanges.File == file)
                        return bindedRanges;
                return null;
            }
        }
        public FileBindedRanges this[int index] { get { return (FileBindedRanges)List[index]; } }
    }

    internal class BindedRangesSorter : IComparer {
            #region IComparer Members

        public int Compare(object x, object y) {
            return CompareBindedRanges(x as BindedRange, y as BindedRange);
        }
        int CompareBindedRanges(BindedRange x, BindedRange y) {
            // Null entries sort after all others.
            if (x==null && y==null)
                return 0;
            else if (x==null)
                return 1;
            else if (y==null)
                return -1;
            else if (ReferenceEquals(x, y))
                return 0;
            SourceRange sourceRange1 = x.Range;
            SourceRange sourceRange2 = y.Range;
            // Ranges with the same start are ordered by end. Example: (2,1)-(2,9) comes after
            // (2,1)-(2,5), and both come before (3,1)-(3,2).
            if (sourceRange1.Start == sourceRange2.Start)
                return sourceRange1.End.CompareTo(sourceRange2.End);
            return sourceRange1.Start.CompareTo(sourceRange2.Start);
        }
        #endregion
    }
}
