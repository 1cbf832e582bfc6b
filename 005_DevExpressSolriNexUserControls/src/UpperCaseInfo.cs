/*
 * Extracts the first character, digits and capital letters of a name, and ranks elements against
 * such a letter string. UpperCaseCharInfo computes the letters and their positions once, at
 * construction. UpperCaseLettersCache keeps one result per distinct name. UpperCaseElementComparer
 * ranks IUpperCaseLettersElement objects against the letters passed to its constructor.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.UserControls {
	public class UpperCaseCharInfo {
		string _Letters;
		int[] _Indexes;
		public UpperCaseCharInfo(string s) {
			_Letters = GetUpperCaseLetters(s, out _Indexes);
		}
		/// <summary>
		/// The first character is always kept, capitalized if lower case; after it, only digits and
		/// upper-case letters are kept. "getHTML2Value" gives "GHTML2V" with indexes 0, 3, 4, 5, 6,
		/// 7, 8. Empty or null text gives an empty string and null indexes.
		/// </summary>
		string GetUpperCaseLetters(string text, out int[] indexes) {
			string result = string.Empty;
			indexes = null;
			if (string.IsNullOrEmpty(text)) return result;
			ArrayList indices = new ArrayList();
			for (int i = 0; i < text.Length; i++) {
				char index = text[i];
				if (i == 0 && Char.IsLower(index))
					index = Char.ToUpperInvariant(index);
				if (i == 0 || Char.IsDigit(index) || (Char.IsLetter(index) && Char.IsUpper(index))) {
					result += index;
					indices.Add(i);
				}
			}
			indexes = (int[])indices.ToArray(typeof(int));
			return result;
		}
		public string Letters { get { return _Letters; } }
		public int[] Indexes { get { return _Indexes; } }
	}
	public class UpperCaseElementComparer : IComparer {
		string _UpperCaseLetters;
		public UpperCaseElementComparer(string upperCaseLetters) {
			_UpperCaseLetters = upperCaseLetters;
		}
		public int Compare(object x, object y) {
			IUpperCaseLettersElement elX = x as IUpperCaseLettersElement;
			IUpperCaseLettersElement elY = y as IUpperCaseLettersElement;
			// Objects that do not implement the interface compare as equal.
			if (elX == null || elY == null) return 0;
			// The fallback compares y's name to x's, case-sensitively, so names order descending.
			int result = string.Compare(elY.Name, elX.Name, false);
			// Ranking keys, in order: having an upper-case match, letters exactly equal to the
			// search letters, and a name starting with the search's first character. At each key,
			// the element that has it compares greater (positive when it is x).
			if (elX.HasUpperCaseMatch && !elY.HasUpperCaseMatch) return 1;
			else if (!elX.HasUpperCaseMatch && elY.HasUpperCaseMatch) return -1;
			else if (elX.HasUpperCaseMatch && elY.HasUpperCaseMatch) {
				bool isXLettersAbsolutelyEqual = string.Compare(_UpperCaseLetters, elX.UpperCaseLetters, false) == 0;
				bool isYLettersAbsolutelyEqual = string.Compare(_UpperCaseLetters, elY.UpperCaseLetters, false) == 0;
				if (isXLettersAbsolutelyEqual && isYLettersAbsolutelyEqual) return result;
				if (isXLettersAbsolutelyEqual && !isYLettersAbsolutelyEqual) return 1;
				if (!isXLettersAbsolutelyEqual && isYLettersAbsolutelyEqual) return -1;
				if (!string.IsNullOrEmpty(_UpperCaseLetters) && !string.IsNullOrEmpty(elX.Name) && !string.IsNullOrEmpty(elY.Name)) {
					bool isXLettersBeginWithUpperLetter = !string.IsNullOrEmpty(elX.Name) && _UpperCaseLetters[0] == elX.Name[0];
					bool isYLettersBeginWithUpperLetter = !string.IsNullOrEmpty(elY.Name) && _UpperCaseLetters[0] == elY.Name[0];
					if (isXLettersBeginWithUpperLetter == isYLettersBeginWithUpperLetter) return result;
					if (isXLettersBeginWithUpperLetter && !isYLettersBeginWithUpperLetter) return 1;
					return -1;
				}
				return result;
			}
			return result;
		}
	}
	public class UpperCaseLettersCache {
		Hashtable _Names;
		public UpperCaseLettersCache() {
			_Names = new Hashtable();
		}
		public string GetUpperCaseLetters(string name, out int[] upperCaseCharIndexes) {
			upperCaseCharIndexes = null;
			if (string.IsNullOrEmpty(name)) return string.Empty;
			// Each name is computed once; later calls hand out the same cached Indexes array.
			UpperCaseCharInfo charInfo = _Names[name] as UpperCaseCharInfo;
			if (charInfo == null) {
				charInfo = new UpperCaseCharInfo(name);
				_Names.Add(name, charInfo);
			}
			upperCaseCharIndexes = charInfo.Indexes;
			return charInfo.Letters;
		}
	}
}
