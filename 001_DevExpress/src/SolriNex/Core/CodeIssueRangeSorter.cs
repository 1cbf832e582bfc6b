/*
 * Orders code issues by the start of their source range, for sorting them by position.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;

using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class CodeIssueRangeSorter : IComparer<CodeIssue> {
		#region IComparer Members
		public int Compare(CodeIssue x, CodeIssue y) {
			SourceRange rangeX = x.Range;
			SourceRange rangeY = y.Range;
			// Issues with the same start compare equal, whatever their ends.
			if (rangeX.Start == rangeY.Start) return 0;
			if (rangeX.Start > rangeY.Start) return 1;
			return -1;
		}
		#endregion
	}
}
