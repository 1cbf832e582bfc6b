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
	}
}
