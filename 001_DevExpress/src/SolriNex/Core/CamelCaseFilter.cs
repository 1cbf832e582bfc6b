/*
 * Matches text against an abbreviation made of capitals and digits, such as "GH" for
 * "GetHashCode". The constructor checks the mask once; Accept then reduces the text to its
 * capitals and digits and checks that the mask's characters appear in that reduced text in order,
 * with gaps allowed. An invalid or empty mask makes every Accept call return false.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
	public class CamelCaseFilter
	{
		private string _UpperCaseMask = string.Empty;
		private bool _MaskIsValid = false;

		public CamelCaseFilter(string filterMask)
			: this(filterMask, false)
		{
		}

		public CamelCaseFilter(string filterMask, bool ignoreCase)
		{
			if (filterMask == null)
				filterMask = string.Empty;
			if (ignoreCase)
				filterMask = filterMask.ToUpperInvariant();
			_MaskIsValid = MaskIsValid(filterMask);
			if (_MaskIsValid)
				_UpperCaseMask = filterMask;
			else
				_UpperCaseMask = string.Empty;
		}

		private static bool CharIsValid(char ch)
		{
			return Char.IsDigit(ch) || Char.IsLetter(ch) && Char.IsUpper(ch);
		}

		private string GetUpperCaseLetters(string text)
		{
			string lResult = string.Empty;
			if (SolriNex.StrUtil.IsNullOrEmpty(text))
				return lResult;
			int lLength = text.Length;
			for (int lIndex = 0; lIndex < lLength; lIndex++)
			{
				char lChar = text[lIndex];
				if (CharIsValid(lChar))
					lResult += lChar;
			}
			return lResult;
		}

		/// <summary>
		/// Removes characters from the front of text up to and including the first match, so each
		/// later search starts after the previous match.
		/// </summary>
		private bool ContainsLetter(char ch, ref string text)
		{
			int lLength = text.Length;
			for (int lIndex = 0; lIndex < lLength; lIndex++)
			{
				char lItem = text[0];
				text = text.Remove(0, 1);
				if (lItem == ch)
					return true;
			}
			return false;
		}

		public static bool MaskIsValid(string mask)
		{
			if (SolriNex.StrUtil.IsNullOrEmpty(mask))
				return false;
			int lLength = mask.Length;
			for (int lIndex = 0; lIndex < lLength; lIndex++)
			{
				char lChar = mask[lIndex];
				if (!CharIsValid(lChar))
					return false;
			}
			return true;
		}

		public bool Accept(string text)
		{
			return Accept(text, false);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool Accept(string text, bool containsOnlyUpperCaseLetters)
		{
			if (!_MaskIsValid)
				return false;
			if (SolriNex.StrUtil.IsNullOrEmpty(text))
				return false;
			if (!containsOnlyUpperCaseLetters)
			{
				// For "GetHashCode" this gives "GHC". Mask "GH" consumes "G", then "H", and is
				// accepted. Mask "HG" consumes "GH" while finding H, leaves "C", and fails on G.
				text = GetUpperCaseLetters(text);
				if (SolriNex.StrUtil.IsNullOrEmpty(text))
					return false;
			}
			int lMaskLength =_UpperCaseMask.Length;
			for (int lMaskIndex = 0; lMaskIndex < lMaskLength; lMaskIndex++)
			{
				if (!ContainsLetter(_UpperCaseMask[lMaskIndex], ref text))
					 return false;
			}
			return true;
		}

		#region Properties
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IsValid
		{
			get { return _MaskIsValid; }
		}
		public string UpperCaseMask
		{
			get { return _UpperCaseMask; }
		}
		#endregion
	}
}
