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
