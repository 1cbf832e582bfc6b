/*
 * Expands alias references in text. ReplaceAliases finds pairs of delimiters taken from the
 * assigned AliasCollection and passes each enclosed name to OnGetAliasText. That method uses an
 * attached GetAliasText handler, or else StandardAliasReplace, which expands the alias value
 * recursively and tracks in-progress names to reject cycles. Aliases must be assigned before any
 * replacement. When a name yields no text, AliasReplaceOption decides whether the reference is
 * dropped, kept or raises AliasNotFoundException.
 */
using System;
using System.Text;
using System.Collections;
using System.Security;
using System.Runtime.Serialization;


namespace DevExpress.SolriNex.Core
{
	#region AliasException classes
	public class AliasReplaceException : Common.ZenmeRixException
	{
		public AliasReplaceException() : base() {}
		public AliasReplaceException(string message) : base(message) {}
		public AliasReplaceException(string message, params object[] args) : base(string.Format(message, args)) {}
		public AliasReplaceException(string message, Exception innerException) : base(message, innerException) {}
		protected AliasReplaceException(SerializationInfo info, StreamingContext context) : base(info, context) {}
	}

	public class AliasNotFoundException : AliasReplaceException
	{
		public AliasNotFoundException() : base() {}
		public AliasNotFoundException(string message) : base(message) {}
		public AliasNotFoundException(string message, params object[] args) : base(string.Format(message, args)) {}
		public AliasNotFoundException(string message, Exception innerException) : base(message, innerException) {}
		protected AliasNotFoundException(SerializationInfo info, StreamingContext context) : base(info, context) {}
	}
	#endregion	


	#region AliasReplacer
	public class AliasReplacer
    {
		/// <summary>
		/// Holds the names whose expansion is in progress, shared by the nested ReplaceAliases
		/// calls of one top-level call.
		/// </summary>
		private Stack _UsedStack = new Stack();
		private AliasCollection _Aliases = null;
		/// <summary>
		/// An attached handler replaces the standard lookup entirely, so cycle detection happens
		/// only if the handler itself calls StandardAliasReplace.
		/// </summary>
		protected virtual void OnGetAliasText(string name, AliasReplaceOption option, out string value)
		{
			if (GetAliasText != null)
				GetAliasText(name, option, out value);
			else
				StandardAliasReplace(name, option, out value);
		}
		
		public string ReplaceAliases(string text)
		{
			return ReplaceAliases(text, AliasReplaceOption.aroDiscard);
		}
		/// <summary>
		/// Example with the default % delimiters and alias x = "1", text "a%x%b": the first % is at
		/// 1, so "a" is copied; the name "x" ends at 3 and becomes "1"; no further % is found, so
		/// "b" is copied, giving "a1b".
		/// </summary>
		public string ReplaceAliases(string text, AliasReplaceOption option)
		{
			if (text == null)
				throw new ArgumentNullException("text");
			if (text == string.Empty)
				return string.Empty;
						
			string startDelimiter = _Aliases.StartDelimiter;
			string endDelimiter = _Aliases.EndDelimiter;
			char escapeChar = _Aliases.EscapeChar;
			int startDelimiterLength = startDelimiter.Length;
			int endDelimiterLength = endDelimiter.Length;	   

			StringBuilder res = new StringBuilder();
			int i = 0, length = text.Length;
            while (i < length)
            {
 				int delimiterPos = text.IndexOf(startDelimiter, i);
				if (delimiterPos == -1)
				{
					res.Append(text.Substring(i));
					break;
				}
				// Only the start delimiter can be escaped. For "\%x", the backslash is dropped, a
				// literal "%" is written and scanning resumes after it, giving "%x".
				if (delimiterPos > i && text[delimiterPos-1] == escapeChar)
				{
					res.Append(text.Substring(i, delimiterPos - 1 - i) + startDelimiter);
					i = delimiterPos + startDelimiterLength;
					continue;
				}
				res.Append(text.Substring(i, delimiterPos - i));
				i = delimiterPos + startDelimiterLength;
				
				delimiterPos = text.IndexOf(endDelimiter, i);
				// An opening delimiter with no closing one is not a reference, so it and the rest
				// of the text are copied unchanged.
				if (delimiterPos == -1)
				{
					res.Append(startDelimiter + text.Substring(i));
					break;
				}
				string name = text.Substring(i, delimiterPos - i);
				string alias;
				OnGetAliasText(name, option, out alias);
				if (alias != null)
					res.Append(alias);
				else
					switch (option)
					{
						case AliasReplaceOption.aroDiscard:
						break;
						
						case AliasReplaceOption.aroKeep:
							res.Append(startDelimiter + name + endDelimiter);
						break;
						
						case AliasReplaceOption.aroThrowException:
							// The exception propagates out of every enclosing nested expansion.
							throw new AliasNotFoundException("Alias not found: {0}", name);
					}
				i=delimiterPos + endDelimiterLength;
            }
            return res.ToString();
		}
		/// <summary>
		/// Contains is checked before Push, so a name that comes back while its own value is being
		/// expanded, as with a = "%b%" and b = "%a%", raises AliasReplaceException. The option is
		/// passed on to nested expansion. The finally Pop keeps the stack balanced when a nested
		/// call throws.
		/// </summary>
		public void StandardAliasReplace(string name, AliasReplaceOption option, out string value)
		{
			if (_UsedStack.Contains(name))
				throw new AliasReplaceException("Recursive alias definition!");
			_UsedStack.Push(name);
			try
			{
				Alias alias = _Aliases[name];
				if (alias == null)
					value = null;
				else
					value = ReplaceAliases(alias.Value, option);
			}
			finally
			{
				_UsedStack.Pop();
			}
		}

		public AliasCollection Aliases
		{
			get { return _Aliases; }
			set { _Aliases = value; }
		}
		public event AliasReplaceEventHandler GetAliasText;
    }
    #endregion
}
