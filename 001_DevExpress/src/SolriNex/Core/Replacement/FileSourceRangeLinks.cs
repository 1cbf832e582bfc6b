using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement
{
	/// <summary>
	/// The links that file changes leave with the ranges they made (their processors' data).
	/// </summary>
	static class FileSourceRangeLinks
	{
		/// <summary>
		/// The ranges of the links kept in the ranges' data, each in the file of the range that holds it.
		/// </summary>
		public static FileSourceRangeCollection GetRangesFromData(this FileSourceRangeCollection ranges)
		{
			FileSourceRangeCollection result = new FileSourceRangeCollection();
			foreach (FileSourceRange range in ranges)
			{
				LinkInfo[] links = range.Data as LinkInfo[];
				if (links == null)
					continue;
				foreach (LinkInfo link in links)
					if (link != null)
						result.Add(new FileSourceRange(range.File, link.Range));
			}
			return result;
		}
	}
}
