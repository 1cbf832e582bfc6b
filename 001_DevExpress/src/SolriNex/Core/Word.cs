/*
 * Pairs a word's text with its source range as a value. Equality compares the text with
 * string.Equals and the ranges with their own Equals, so a default Word, whose text is null, does
 * not equal Empty. Text reports null as an empty string. The classification properties ask the
 * current language, and IsIdentifier excludes keywords.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public struct Word
	{
		private string m_Text;
		private SourceRange m_Range;
		internal Word(string text, SourceRange range)
		{
			m_Text = text;
			m_Range = range;
		}
		public static readonly Word Empty = new Word(string.Empty, SourceRange.Empty);
		public override bool Equals(object obj)
		{
			return (obj is Word && Equals((Word)obj));
		}
		private bool Equals(Word otherWord)
		{
			if (m_Text == null && otherWord.m_Text != null)
				return false;
			if (!string.Equals(m_Text, otherWord.m_Text))
				return false;
			if (!m_Range.Equals(otherWord.m_Range))
				return false;
			return true;
		}
		public override int GetHashCode()
		{
			// Null text contributes 0, so a default Word hashes by its range alone.
			return (m_Text == null ? 0 : m_Text.GetHashCode()) ^ m_Range.GetHashCode();
		}
		public string Text
		{
			get
			{
				if (m_Text == null)
					return string.Empty;
				return m_Text;
			}
		}
		public SourceRange Range
		{
			get { return m_Range; }
		}
		public bool IsIdentifier
		{
			get { return SolriNex.Language.IsSimpleIdentifier(m_Text) && !IsKeyword; }
		}
		public bool IsKeyword
		{
			get { return SolriNex.Language.IsKeyword(m_Text); }
		}
		public bool IsNumber
		{
			get { return SolriNex.Language.IsNumber(m_Text); }
		}
	}
}
