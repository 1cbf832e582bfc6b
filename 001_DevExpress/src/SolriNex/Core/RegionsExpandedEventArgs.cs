/*
 * Hands handlers the source ranges of expanded regions, storing the sequence exactly as given
 * without copying or enumerating it.
 */
using System;
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public class RegionsExpandedEventArgs : EventArgs
	{
		private IEnumerable<SourceRange> _Ranges;
		internal RegionsExpandedEventArgs(IEnumerable<SourceRange> ranges) : base()
		{
			_Ranges = ranges;
		}
		public IEnumerable<SourceRange> Ranges { get { return _Ranges; } }
	}
}
