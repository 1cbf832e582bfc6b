/*
 * Holds a prefix and a suffix string with an offset for each; the constructor sets only the
 * strings, so both offsets start at 0 until assigned.
 */
namespace DevExpress.SolriNex.Core
{
	public class LinkedIdentifierAffix
	{
		private string _Prefix;
		private int _PrefixOffset;
		private string _Suffix;
		private int _SuffixOffset;
		public LinkedIdentifierAffix(string prefix, string suffix)
		{
			_Prefix = prefix;
			_Suffix = suffix;
		}
		public string Prefix
		{
			get{return _Prefix;}
			set{_Prefix = value;}
		}
		public int PrefixOffset
		{
			get{return _PrefixOffset;}
			set{_PrefixOffset = value;}
		}
		public string Suffix
		{
			get{return _Suffix;}
			set{_Suffix = value;}
		}
		public int SuffixOffset
		{
			get{return _SuffixOffset;}
			set{_SuffixOffset = value;}
		}
	}
}
