/*
 * Hands handlers the source ranges of collapsed regions, storing the sequence as given without
 * copying or enumerating it.
 */
using System;
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public class RegionsCollapsedEventArgs : EventArgs
	{
		private IEnumerable<SourceRange> _Ranges;

		internal RegionsCollapsedEventArgs(IEnumerable<SourceRange> ranges)
		{
			_Ranges = ranges;
		}

		public IEnumerable<SourceRange> Ranges { get { return _Ranges; } }
	}
}
