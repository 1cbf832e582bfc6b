using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Shares one instance of each string among the lite elements: Intern for the whole process,
	/// InternString for one storage (an assembly's metadata), which ClearStrings empties.
	/// </summary>
	public class GlobalStringStorage {
		private static readonly Dictionary<string, string> _Global = new Dictionary<string, string>();
		private readonly Dictionary<string, string> _Strings = new Dictionary<string, string>();

		public static string Intern(string value) {
			if(value == null)
				return null;
			lock(_Global)
				return InternIn(_Global, value);
		}
		static string InternIn(Dictionary<string, string> table, string value) {
			string result;
			if(table.TryGetValue(value, out result))
				return result;
			table.Add(value, value);
			return value;
		}
		public string InternString(string value) {
			if(value == null)
				return null;
			lock(_Strings)
				return InternIn(_Strings, value);
		}
		/// <summary>
		/// Empties the strings shared by the whole process.
		/// </summary>
		public static void Clear() {
			lock(_Global)
				_Global.Clear();
		}
		public void ClearStrings() {
			lock(_Strings)
				_Strings.Clear();
		}
	}
}
