using System.Collections;
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Ranges of source text in files, in the order they were added.
	/// </summary>
	public class FileSourceRangeCollection : CollectionBase {
		public int Add(FileSourceRange range) {
			return List.Add(range);
		}
		public FileSourceRange this[int index] {
			get { return (FileSourceRange)List[index]; }
		}
		/// <summary>
		/// Adds the file ranges of the collection given (another file range collection, a list of them).
		/// </summary>
		public void AddRange(ICollection ranges) {
			foreach (FileSourceRange range in ranges)
				Add(range);
		}
		/// <summary>
		/// The ranges by their file: each file (SourceFile) to a collection of its ranges, in the order added.
		/// </summary>
		public Hashtable GroupByFile() {
			Hashtable result = new Hashtable();
			foreach (FileSourceRange range in this) {
				if (range == null || range.File == null)
					continue;
				FileSourceRangeCollection fileRanges = result[range.File] as FileSourceRangeCollection;
				if (fileRanges == null) {
					fileRanges = new FileSourceRangeCollection();
					result[range.File] = fileRanges;
				}
				fileRanges.Add(range);
			}
			return result;
		}
		/// <summary>
		/// The ranges, in order, without their files.
		/// </summary>
		public SourceRange[] Ranges {
			get {
				SourceRange[] result = new SourceRange[Count];
				for (int i = 0; i < Count; i++)
					result[i] = this[i].Range;
				return result;
			}
		}
	}
}
