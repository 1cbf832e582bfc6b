/*
 * Three character validators. The link and type-link clients accept identifier-like characters,
 * while the text-link client rejects only carriage return and tab. Each also reports the index of
 * the first character its own rule rejects.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	internal class DefaultLinkClient : ILinkClient
	{
		public bool IsValidInsert(char ch, string typeName, int position)
		{
			// '_' is Unicode connector punctuation, so without this early return the IsPunctuation
			// test would reject it.
			if (ch == '_')
				return true;
			// Letters, digits and marks pass; typeName and position do not affect the result.
			return !char.IsControl(ch) &&
				   !char.IsPunctuation(ch) &&
				   !char.IsSeparator(ch) &&
				   !char.IsSymbol(ch) &&
				   !char.IsWhiteSpace(ch);
		}
		public int GetFirstInvaldCharIndex(string typeName)
		{
			// Returns -1 both when StrUtil.IsNullOrEmpty is true and when every character passes;
			// "my-var" gives 2 because '-' is punctuation.
			if(SolriNex.StrUtil.IsNullOrEmpty(typeName))
				return -1;
			for (int i = 0; i < typeName.Length; i++)
				if (!IsValidInsert(typeName[i], typeName, i))
					return i;
			return -1;
		}
	}
	internal class DefaultTextLinkClient : ITextLinkClient
	{
		public bool IsValidInsert(char ch, string typeName, int position)
		{
			// Line feed and every other character are accepted.
			return ch != '\r' && ch != '\t';
		}
		public int GetFirstInvaldCharIndex(string typeName)
		{
			if(SolriNex.StrUtil.IsNullOrEmpty(typeName))
				return -1;
			for(int i = 0;i < typeName.Length;i++)
				if(!IsValidInsert(typeName[i],typeName,i))
					return i;
			return -1;
		}
	}
	internal class DefaultTypeLinkClient : ITypeLinkClient
	{
		public bool IsValidInsert(char ch, string typeName, int position)
		{
			if (ch == '_')
				return true;
			return !char.IsControl(ch) &&
				   !char.IsPunctuation(ch) &&
				   !char.IsSeparator(ch) &&
				   !char.IsSymbol(ch) &&
				   !char.IsWhiteSpace(ch);
		}
		public int GetFirstInvaldCharIndex(string typeName)
		{
			if(SolriNex.StrUtil.IsNullOrEmpty(typeName))
				return -1;
			for (int i = 0; i < typeName.Length; i++)
				if (!IsValidInsert(typeName[i], typeName, i))
					return i;
			return -1;
		}
	}
}
