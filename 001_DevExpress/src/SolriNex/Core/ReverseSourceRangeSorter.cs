using System.Collections;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Orders ranges by their start, the last in the text first, so that edits made in that order leave the
	/// positions of the ranges still to come as they were.
	/// </summary>
	public class ReverseSourceRangeSorter : IComparer
	{
		public int Compare(object x, object y)
		{
			return ((SourceRange)y).Start.CompareTo(((SourceRange)x).Start);
		}
	}
}
