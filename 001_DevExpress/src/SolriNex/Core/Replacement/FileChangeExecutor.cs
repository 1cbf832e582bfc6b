/*
 * Applies FileChange lists to text buffers, opening buffers when needed. ApplyChanges groups
 * changes by file and can wrap all files in one multi-file compound action for undo; it then calls
 * ChangeFile for each group. Within a file, changes are numbered, applied in the order set by
 * ReverseFileChangeSorter through a FileChangeProcessor, and mapped back to the caller's order
 * through a hashtable. Their resulting ranges are adjusted by DocumentHistory and then passed to
 * the processor's AfterTextBufferChanged. One overload also formats and links the resulting
 * ranges.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.TextBuffers;

namespace DevExpress.SolriNex.Core.Replacement
{
	internal sealed class FileChangeExecutor
	{
		/// <summary>
		/// Reuses a buffer already loaded for the path, otherwise opens one.
		/// </summary>
		private static ITextBuffer GetTextBuffer (string path)
		{
			ITextBuffer result = SolriNex.TextBuffers[path];
			if (result != null) return result;
			return SolriNex.TextBuffers.Open(path);
		}

		/// <summary>
		/// Returns null when there is no processor or no buffer; the file node handed to the
		/// processor is null when no solution is active.
		/// </summary>
		private static FileSourceRange ChangeTextBuffer (string path, FileChange change, FileChangeProcessor processor)
		{
			if (processor == null)
				return null;
			ITextBuffer buffer = GetTextBuffer (path);
			if (buffer == null)
				return null; 
			SourceFile file = GetFileNode(change.Path);
			return processor.ChangeTextBuffer (buffer, file, change);
		}

		private static SourceFile GetFileNode(string path)
		{
			SolutionElement solution = SolriNex.Source.ActiveSolution;
			if (solution == null)
				return null;
			return solution.FindSourceFile(path);
		}

		/// <summary>
		/// Pairs the requested ranges with the ranges the processor produced and writes the i-th
		/// adjusted range back to the i-th entry, so both arrays must be in the same order.
		/// </summary>
		private static void UpdateRanges (FileSourceRangeCollection ranges, SourceRange[] oldRanges)
		{
			DocumentHistory hist = new DocumentHistory();
			SourceRange[] modified = hist.UpdateRanges(oldRanges, ranges.Ranges);
			if (modified == null) return;
			for (int i = 0; i < modified.Length; i++)
				ranges[i].Range = modified[i];
		}
		
		/// <summary>
		/// Each change becomes a key with a null value; a value that stays null later means the
		/// change produced no result.
		/// </summary>
		private static System.Collections.Hashtable HashElements(System.Collections.ICollection coll)
		{
			System.Collections.Hashtable result = new System.Collections.Hashtable();
			if (coll == null)
				return result;
			int count = coll.Count;
			foreach (object key in coll)
				result.Add(key, null);
			return result;
		}

		/// <summary>
		/// This method and GetHashKeys walk the keys in the given order and keep only entries that
		/// received a result, so their outputs line up index for index.
		/// </summary>
		private static System.Collections.ArrayList GetHashValues(System.Collections.Hashtable table, System.Collections.ICollection keys)
		{
			System.Collections.ArrayList result = new System.Collections.ArrayList();
			foreach (object key in keys)
                if (table[key] != null)
                    result.Add(table[key]);
			return result;
		}
		
		private static System.Collections.ArrayList GetHashKeys(System.Collections.Hashtable table, System.Collections.ICollection keys)
		{
			System.Collections.ArrayList result = new System.Collections.ArrayList();
			foreach (object key in keys)
				if (table[key] != null)
					result.Add(key);
			return result;
		}

		private static void AfterTextBufferChanged(FileSourceRangeCollection ranges, FileChangeProcessor processor)
		{
			if (ranges == null)
				return;
			int count = ranges.Count;
			for (int i = 0; i < ranges.Count; i++)
				processor.AfterTextBufferChanged(ranges[i]);
		}

		/// <summary>
		/// Numbers the clone's entries 0 to n-1 in their original order before the sort changes it.
		/// </summary>
		private static void MarkOrder (FileChangeCollection changes)
		{
			if (changes == null)
				return;
			int count = changes.Count;
			for (int i = 0; i < count; i++)
				changes[i].Order = i;
		}

		private static SourceRange[] GetChangedRanges (System.Collections.Hashtable table, FileChangeCollection changes)
		{
			System.Collections.ArrayList keys = GetHashKeys(table, changes);
			if (keys == null)
				return new SourceRange[0];
			SourceRange[] result = new SourceRange[keys.Count];
			for (int i = 0; i < keys.Count; i++)
			{
				FileChange chng = keys[i] as FileChange;
				if (chng != null)
					result[i] = chng.Range;
			}
			return result;
		}

		private static FileSourceRangeCollection GetChanges (System.Collections.Hashtable table, FileChangeCollection changes)
		{
			FileSourceRangeCollection result = new FileSourceRangeCollection();
			System.Collections.ArrayList values = GetHashValues(table, changes);
			if (values == null)
				return result;
			result.AddRange (values);
			return result;
		}

		/// <summary>
		/// Changes run in the sorted order, but their results are read back through the table in
		/// the original list order. The returned collection therefore follows the caller's order,
		/// minus changes that produced nothing.
		/// </summary>
		private static FileSourceRangeCollection ChangeTextBuffer (string path, FileChangeCollection changes, FileChangeProcessor processor)
		{
			FileSourceRangeCollection result = new FileSourceRangeCollection();
			if (path == null || path.Length == 0 || changes == null)
				return result;

			System.Collections.Hashtable table = HashElements(changes);

			//ApplyChanges
			FileChangeCollection changesclone = changes.Clone();
			MarkOrder(changesclone);
			changesclone.Sort (new ReverseFileChangeSorter());
			int count = changesclone.Count;
			for (int i = 0; i < count; i++)
			{
				FileSourceRange current = ChangeTextBuffer(path, changesclone[i], processor);
				if (current != null)
				{
					result.Add(current);
					// The clone holds the same FileChange instances, so the table keyed by the
					// originals finds each one.
					table[changesclone[i]] = current;
				}
			}

			//UpdateRanges
			SourceRange[] cr = GetChangedRanges(table, changes);
			FileSourceRangeCollection fsrc = GetChanges(table, changes);
			UpdateRanges(fsrc, cr);

			//AfterTextBufferChanged
			AfterTextBufferChanged(fsrc, processor);

			return fsrc;
		}

		public static FileSourceRangeCollection ChangeFile (string path, FileChangeCollection changes)
		{
			return ChangeFile(path, changes, new DefaultFileChangeProcessor());
		}
		
		/// <summary>
		/// A null or empty change list returns null, which ApplyChanges skips.
		/// </summary>
		public static FileSourceRangeCollection ChangeFile (string path, FileChangeCollection changes, FileChangeProcessor processor)
		{
			if (changes == null || changes.Count == 0)
				return null;
			return ChangeTextBuffer (path, changes, processor);
		}
		
		public static FileSourceRangeCollection ApplyChanges (FileChangeCollection changes)
		{
			return ApplyChanges (changes, true);
		}
		
		public static FileSourceRangeCollection ApplyChanges (FileChangeCollection changes, bool withUndo)
		{
			return ApplyChanges(changes, withUndo, new DefaultFileChangeProcessor());
		}
		
		public static FileSourceRangeCollection ApplyChanges(FileChangeCollection changes, bool withUndo, FileChangeProcessor processor)
		{
			return ApplyChanges (changes, "Multi file change", withUndo, processor);
		}
		
		public static FileSourceRangeCollection ApplyChanges (FileChangeCollection changes, string description, bool withUndo)
		{
			return ApplyChanges (changes, description, withUndo, new DefaultFileChangeProcessor());
		}

		/// <summary>
		/// Files are changed in Hashtable enumeration order. With undo, all files share one
		/// compound action, closed in finally even if a file fails.
		/// </summary>
		public static FileSourceRangeCollection ApplyChanges (FileChangeCollection changes, string description, bool withUndo, FileChangeProcessor processor)
		{
			FileSourceRangeCollection result = new FileSourceRangeCollection();
			if (changes == null)
				return result;
			GroupedFileChanges groups = new GroupedFileChanges();
			groups.AddRange (changes);
			ICompoundAction multiAction = null;
			if (withUndo)
				multiAction = SolriNex.TextBuffers.NewMultiFileCompoundAction (description);
			try {
                System.Collections.Hashtable hTable = groups.Groups;
				foreach (System.Collections.DictionaryEntry entry in hTable)
				{
					FileSourceRangeCollection res = ChangeFile((string)entry.Key, (FileChangeCollection)entry.Value, processor);
					if (res != null)
						result.AddRange (res);
				}
			}
			finally {
				if (withUndo)
					multiAction.Close();
			}
			return result;
		}

		/// <summary>
		/// Applies with undo and the default processor, then registers every result range for
		/// formatting and the ranges from GetRangesFromData for linking, each keyed by file name.
		/// </summary>
		public static FileSourceRangeCollection ApplyChanges (FileChangeCollection changes, bool withFormat, bool withMultiLinks)
		{
			FileBindedRangesCollection ranges = new FileBindedRangesCollection();
			FileSourceRangeCollection fsrc = ApplyChanges (changes);
			foreach (FileSourceRange fsr in fsrc)
				ranges.AddFormatRange (fsr.File.Name, fsr.Range);
			foreach (FileSourceRange fsr in fsrc.GetRangesFromData())
				ranges.AddLinkRange (fsr.File.Name, fsr.Range);
			if (withFormat)
				ranges.Format();
			if (withMultiLinks)
				ranges.AddMultiLinks();
			return ranges.ToFileSourceRangeCollection();
		}
	}
}
