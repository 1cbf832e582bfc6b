/*
 * Expands named aliases inside regular expression patterns, then passes the expanded pattern to
 * the static Regex methods. An AliasReplacer makes up to four passes over separate alias
 * collections, and it calls back into this class to turn each alias name it finds into pattern
 * text or a named-group reference. The _Replacer field is created when an expansion starts, read
 * by the callbacks, and set back to null when it ends, so the callbacks work only while
 * ReplaceRegexAliases or ReplaceRegexReplacement is running. GetAliases and GetSystemAliases defer
 * to a static engine that can be set once.
 */
using System;
using DevExpress.SolriNex.Diagnostics.RegEx;
using System.Text.RegularExpressions;
namespace DevExpress.SolriNex.Core
{
	public sealed class RegExServices : Service, IRegExEngine
	{
		AliasCollection _Aliases = null;
		AliasCollection _AliasesLang = null;
		AliasCollection _SystemAliases = null;
		AliasCollection _SystemAliasesLang = null;

		/// <summary>
		/// Holds the replacer for the expansion in progress. Both alias handlers read its Aliases
		/// and StandardAliasReplace, so it is non-null only between its creation and the finally
		/// block of the expanding method.
		/// </summary>
		AliasReplacer _Replacer = null; // reset when we don't need it any longer.
		static IRegExEngine _Engine = null;

		/// <summary>
		/// Shared by all instances. Once it holds an engine, assigning another non-null engine
		/// throws InvalidOperationException; assigning null always succeeds, and a new engine can
		/// then be set.
		/// </summary>
		internal static IRegExEngine Engine
		{
			get { return _Engine; }
			set
			{
				if (_Engine != null && value != null)
					throw new InvalidOperationException("RegExServices.Engine is already set.");
				_Engine = value;
			}
		}

		internal RegExServices() : base() { }


		/// <summary>
		/// Only the general and system collections get empty defaults. The two language collections
		/// stay null until assigned, and ReplaceRegexAliases skips any pass whose collection is
		/// null.
		/// </summary>
		protected internal override void InitializeService(InitializeCause cause)
		{
			Log.Enter("RegEx Services");
			try
			{
				// Create default (empty) aliases.
				_Aliases = new AliasCollection();
				_SystemAliases = new AliasCollection();
			}
			finally
			{
				Log.Exit();
			}
		}

		protected internal override void FinalizeService(FinalizeCause cause)
		{
			_Aliases = null;
			_AliasesLang = null;
			_SystemAliases = null;
			_SystemAliasesLang = null;
			_Replacer = null;
		}

		protected internal override string Name { get { return "RegEx"; } }

		/// <summary>
		/// Resolves one alias name to pattern text by splitting it into a base name and a suffix,
		/// either at the '‡' character (the group name then gets the CRInternal prefix) or by
		/// peeling off trailing digits; only the base name is looked up. If Ident resolves to X,
		/// then Ident2 yields (?&lt;Ident2&gt;X), Ident‡a yields (?&lt;CRInternalIdenta&gt;X), and
		/// Ident yields plain X.
		/// </summary>
		private void ehRegExAliasHandler(string name, AliasReplaceOption option, out string value)
		{
			string designationTrail = name;
			string convertedNameTrail = string.Empty;
			string groupPrefix = string.Empty;
			int dieseTrail = designationTrail.IndexOf("‡");
			if (dieseTrail >= 0)
			{
				convertedNameTrail = designationTrail.Substring(dieseTrail + 1);
				designationTrail = designationTrail.Substring(0, dieseTrail);
				groupPrefix = "CRInternal";
			}
			else
			{
				// Moves digits from the end of the name into the suffix one at a time, so Ident12
				// gives base Ident and suffix 12.
				while (DevExpress.SolriNex.StrUtil.CharIn(designationTrail[designationTrail.Length - 1], '0', '9'))
				{
					convertedNameTrail = designationTrail[designationTrail.Length - 1] + convertedNameTrail;
					designationTrail = designationTrail.Substring(0, designationTrail.Length - 1);
				}
			}
			string aliasText;
			_Replacer.StandardAliasReplace(designationTrail, option, out aliasText);
			// With aroKeep, an unknown base name puts the full original name back between the
			// collection's delimiters, so a later pass over another collection can still resolve
			// it; any other option yields null.
			if (aliasText == null || aliasText == "")
			{
				if (option == AliasReplaceOption.aroKeep)
					value = _Replacer.Aliases.StartDelimiter + name + _Replacer.Aliases.EndDelimiter;
				else
					value = null;
			}
			else if (convertedNameTrail == "")
			{
				value = aliasText;
			}
			else
			{
				value = "(?<" + groupPrefix + designationTrail + convertedNameTrail + ">" + aliasText + ")";
			}
		}
		/// <summary>
		/// Turns an alias name in a replacement string into a ${...} reference to the group that
		/// ehRegExAliasHandler builds for the same name, so Ident2 becomes ${Ident2} and Ident‡a
		/// becomes ${CRInternalIdenta}. No alias text is looked up.
		/// </summary>
		private void ehRegExReplaceHandler(string name, AliasReplaceOption option, out string value)
		{
			string designationTrail = name;
			string convertedNameTrail = "";
			int dieseTrail = designationTrail.IndexOf("‡");
			if (dieseTrail >= 0)
			{
				convertedNameTrail = designationTrail.Substring(dieseTrail + 1);
				designationTrail = designationTrail.Substring(0, dieseTrail);
				value = "${" + "CRInternal" + designationTrail + convertedNameTrail + "}";
				return;
			}
			else
			{
				while (DevExpress.SolriNex.StrUtil.CharIn(designationTrail[designationTrail.Length - 1], '0', '9'))
				{
					convertedNameTrail = designationTrail[designationTrail.Length - 1] + convertedNameTrail;
					designationTrail = designationTrail.Substring(0, designationTrail.Length - 1);
				}
			}
			// A name with neither a '‡' suffix nor trailing digits has no capture group to refer
			// to, so it is rejected.
			if (convertedNameTrail == "")
			{
				throw new AliasReplaceException("You can't have an un-indexed alias in a replacement string!");
			}
			value = "${" + designationTrail + convertedNameTrail + "}";
		}

		public AliasCollection Aliases
		{
			get { return _Aliases; }
			set { _Aliases = value; }
		}
		public AliasCollection AliasesLang
		{
			get { return _AliasesLang; }
			set { _AliasesLang = value; }
		}
		public AliasCollection SystemAliases
		{
			get { return _SystemAliases; }
			set { _SystemAliases = value; }
		}
		public AliasCollection SystemAliasesLang
		{
			get { return _SystemAliasesLang; }
			set { _SystemAliasesLang = value; }
		}

		#region Regex related property overrides

		/// <summary>
		/// Each overload expands aliases in the pattern only; the input, replacement text and
		/// options reach Regex unchanged.
		/// </summary>
		public bool IsMatch(string input, string pattern, RegexOptions options)
		{
			return Regex.IsMatch(input, ReplaceRegexAliases(pattern), options);
		}

		public bool IsMatch(string input, string pattern)
		{
			return Regex.IsMatch(input, ReplaceRegexAliases(pattern));
		}

		public Match Match(string input, string pattern, RegexOptions options)
		{
			return Regex.Match(input, ReplaceRegexAliases(pattern), options);
		}

		public Match Match(string input, string pattern)
		{
			string newPattern = ReplaceRegexAliases(pattern);
			return Regex.Match(input, newPattern);
		}

		public MatchCollection Matches(string input, string pattern, RegexOptions options)
		{
			return Regex.Matches(input, ReplaceRegexAliases(pattern), options);
		}

		public MatchCollection Matches(string input, string pattern)
		{
			return Regex.Matches(input, ReplaceRegexAliases(pattern));
		}

		public string Replace(string input, string pattern, MatchEvaluator evaluator, RegexOptions options)
		{
			return Regex.Replace(input, ReplaceRegexAliases(pattern), evaluator, options);
		}

		public string Replace(string input, string pattern, string replacement, RegexOptions options)
		{
			return Regex.Replace(input, ReplaceRegexAliases(pattern), replacement, options);
		}

		public string Replace(string input, string pattern, MatchEvaluator evaluator)
		{
			return Regex.Replace(input, ReplaceRegexAliases(pattern), evaluator);
		}

		public string Replace(string input, string pattern, string replacement)
		{
			return Regex.Replace(input, ReplaceRegexAliases(pattern), replacement);
		}

		#endregion

		/// <summary>
		/// Passes run in a fixed order: language aliases, system language aliases, general aliases,
		/// then system aliases. Every pass but the last keeps unknown names delimited, so a name
		/// missing from an earlier collection can still be matched by a later one. throwError only
		/// decides what the last pass does with names that are still unresolved.
		/// </summary>
		public string ReplaceRegexAliases(string text, bool throwError)
		{
			_Replacer = new AliasReplacer();
			try
			{
				_Replacer.GetAliasText += new AliasReplaceEventHandler(ehRegExAliasHandler);
				string result = text;
				// Replace aliases for the language first
				if (_AliasesLang != null)
				{
					_Replacer.Aliases = _AliasesLang;
					result = _Replacer.ReplaceAliases(result, AliasReplaceOption.aroKeep);
				}
				// Then the system aliases for the language
				if (_SystemAliasesLang != null)
				{
					_Replacer.Aliases = _SystemAliasesLang;
					result = _Replacer.ReplaceAliases(result, AliasReplaceOption.aroKeep);
				}

				// Then the general aliases.
				_Replacer.Aliases = _Aliases;
				result = _Replacer.ReplaceAliases(result, AliasReplaceOption.aroKeep);

				_Replacer.Aliases = _SystemAliases;
				if (throwError)	// let _Replacer throw an exception.
					result = _Replacer.ReplaceAliases(result, AliasReplaceOption.aroThrowException);
				else						// unknown aliases are discarded.
					result = _Replacer.ReplaceAliases(result, AliasReplaceOption.aroDiscard);
				return result;
			}
			finally
			{
				_Replacer = null;	//nulling so the object will be collected
				}
		}

		public string ReplaceRegexAliases(string text)
		{
			return ReplaceRegexAliases(text, false);
		}

		/// <summary>
		/// Only the general aliases take part here, so the system and language collections have no
		/// effect on replacement strings.
		/// </summary>
		public string ReplaceRegexReplacement(string text)
		{
			_Replacer = new AliasReplacer();
			try
			{
				_Replacer.GetAliasText += new AliasReplaceEventHandler(ehRegExReplaceHandler);
				_Replacer.Aliases = _Aliases;
				string result = _Replacer.ReplaceAliases(text);
				return result;
			}
			finally
			{
				_Replacer = null;	//nulling so the object will be collected
				}
		}

		public string[] Split(string input, string pattern)
		{
			return Regex.Split(input, ReplaceRegexAliases(pattern));
		}

		/// <summary>
		/// Without an engine, each call returns a fresh empty collection rather than null.
		/// </summary>
		public AliasCollection GetAliases(string language)
		{
			if (_Engine != null)
				return _Engine.GetAliases(language);
			return new AliasCollection();
		}

		public AliasCollection GetSystemAliases(string language)
		{
			if (_Engine != null)
				return _Engine.GetSystemAliases(language);
			return new AliasCollection();
		}
	}
}
