/*
 * Expands string provider commands embedded in text and builds such commands. A command is the
 * TextCommandBegin character, then '?', then a provider name with an optional parenthesized
 * argument list, then the TextCommandEnd character. Expand finds each command, matches its end
 * while counting nesting, expands nested commands in the arguments, and replaces the command with
 * the StringValue of the named provider from the String category.
 */
using System;
using System.Text;
using DevExpress.SolriNex.Common;
using System.Collections.Generic;
	
namespace DevExpress.SolriNex.Core
{
    public sealed class StringProviderServices : Service
    {
        /// <summary>
        /// TextCommandBegin is a char, so this is a two-character marker; the code below skips it
        /// by adding 2.
        /// </summary>
        public readonly string StringProviderBegin = SolriNex.Constants.TextCommandBegin + "?";

        internal StringProviderServices()
            : base()
        {
        }

        protected internal override string Name { get { return "Strings"; } }

        private string FormatStringProvider(string contents)
        {
            return string.Format("{0}{1}{2}{3}",
                SolriNex.Constants.TextCommandBegin,
                '?',
                contents,
                SolriNex.Constants.TextCommandEnd);
        }

        /// <summary>
        /// Joins the arguments with ", ", so "a" and "b" give "a, b" and no arguments give an empty
        /// string.
        /// </summary>
        private string ToParamList(params string[] param)
        {
            StringBuilder result = new StringBuilder("");
            string separator = "";
            for (int i = 0; i < param.Length; i++)
            {
                result.AppendFormat("{0}{1}", separator, param[i]);
                separator = ", ";
            }
            return result.ToString();
        }

        public StringProviderBase[] Providers
        {
            get
            {
                PlugInExtension[] extensions = SolriNex.PlugInExtensions["String"];
                StringProviderBase[] result = new StringProviderBase[extensions.Length];
                extensions.CopyTo(result, 0);
                return result;
            }
        }

        public StringProviderBase[] ProvidersByLanguage(string languageID)
        {
            PlugInExtension[] extensions = SolriNex.PlugInExtensions["String", languageID];
            StringProviderBase[] result = new StringProviderBase[extensions.Length];
            extensions.CopyTo(result, 0);
            return result;
        }

        /// <summary>
        /// Takes the first element of the name lookup, which lists matches from the end of the
        /// category, so the match nearest the end wins.
        /// </summary>
        internal StringProviderBase GetProvider(string aStringProviderName)
        {
            PlugInExtension[] extensions = SolriNex.PlugInExtensions.Find("String", aStringProviderName);
            if (extensions.Length > 0)
                return (StringProviderBase)extensions[0];
            else
                return null;
        }

        /// <summary>
        /// A missing provider throws a plain Exception. The arguments are assigned to the
        /// provider's own Parameters before StringValue is read, so they remain on the shared
        /// provider instance.
        /// </summary>
        public string Get(string aStringProviderName, string aParameters)
        {
            StringProviderBase aStringProvider = GetProvider(aStringProviderName);
            if (aStringProvider == null)
                throw new Exception(string.Format("StringProvider {0} not found", aStringProviderName));
            aStringProvider.Parameters.AssignValues(aParameters);
            string result = aStringProvider.StringValue;
            return result;
        }

        /// <summary>
        /// Scans from just after the begin marker, counting nested begin characters, and returns
        /// the index of the end character that closes the command, or -1 if none does. With B and E
        /// standing for the two characters, in "B?f(B?gE)E" the inner B raises the count to 1, the
        /// first E lowers it to 0, and the final E is returned.
        /// </summary>
        private int GetProviderEndAfter(string expansion, int beginIndex)
        {
            int nestCount = 0;
            for (int currentIndex = beginIndex + 1; currentIndex < expansion.Length; currentIndex++)
            {
                if (expansion[currentIndex] == SolriNex.Constants.TextCommandBegin)
                    nestCount++;
                else if (expansion[currentIndex] == SolriNex.Constants.TextCommandEnd)
                {
                    if (nestCount == 0)
                        return currentIndex;
                    else
                        nestCount--;
                }
            }

            return -1;
        }

        public string Expand(string expansion)
        {
            if ((expansion == null) || (expansion.IndexOf(StringProviderBegin) < 0))
                return expansion;

            StringBuilder result = new StringBuilder();
            int providerBeginIndex;
            // Each pass moves the text before the command into result and keeps only the text
            // after the command, so the search restarts on the remainder.
            while ((providerBeginIndex = expansion.IndexOf(StringProviderBegin)) > -1)
            {
                int providerEndAfterIndex = GetProviderEndAfter(expansion, providerBeginIndex);
                if (providerEndAfterIndex > -1)
                {
                    result.Append(expansion.Substring(0, providerBeginIndex));
                    // The command text lies between the two-character marker and the end
                    // character, for example "f(x)" from "B?f(x)E".
                    string aCommandString = expansion.Substring(providerBeginIndex + 2, providerEndAfterIndex - providerBeginIndex - 2);
                    expansion = expansion.Substring(providerEndAfterIndex + 1);
                    int aParamsIndex = aCommandString.IndexOf("(");
                    string aParams = "";
                    // Arguments run from the first "(" to a ")" at the very end and are expanded
                    // recursively, so nested commands resolve before the outer provider runs.
                    // Without that shape, the whole text is the provider name.
                    if (aParamsIndex > -1 && aCommandString.EndsWith(")"))
                    {
                        aParams = aCommandString.Substring(aParamsIndex + 1);
                        aParams = aParams.Substring(0, aParams.Length - 1);
                        if (aParams.Length > 0)
                            aParams = Expand(aParams);
                        aCommandString = aCommandString.Substring(0, aParamsIndex);
                    }
                    string aResult = SolriNex.Strings.Get(aCommandString, aParams);
                    // When the result is empty and a line break sits on each side, the break that
                    // ends result (two characters for CRLF, otherwise one) is removed instead of
                    // anything being appended. So "a\r\n" before the command and "\r\nb" after it
                    // join as "a\r\nb".
                    if (aResult == "" && expansion.Length > 0 && result.Length > 0 && SolriNex.StrUtil.CharIn(result[result.Length - 1], "\r\n") && SolriNex.StrUtil.CharIn(expansion[0], "\r\n"))
                    {
                        if (result.ToString().EndsWith("\r\n"))
                            result.Remove(result.Length - 2, 2);
                        else
                            result.Remove(result.Length - 1, 1);
                        if (expansion.StartsWith("\r\n"))
                            expansion.Remove(0, 2);
                        else
                            expansion.Remove(0, 1);
                    }
                    else
                        result.Append(aResult);
                }
                else
                {
                    // When no end character closes the command, the rest of the text is copied
                    // unchanged and the loop stops.
                    result.Append(expansion);
                    expansion = "";
                }
            }
            if (expansion != "")
                result.Append(expansion);

            return result.ToString();
        }

		/// <summary>
        /// Returns a formatted string provider command that can be used in a custom template.
        /// </summary>
		public string Format(string name)
		{
            if (name == null) throw new ArgumentNullException("name");
            return FormatStringProvider(name);
		}

        /// <summary>
        /// Returns a formatted string provider command that can be used in a custom template.
        /// </summary>
        public string Format(string name, params string[] args)
        {
            if (name == null) throw new ArgumentNullException("name");
            if (args == null) throw new ArgumentNullException("args");
            string aValue = name;
            // With no arguments no parentheses are added, so Format("x") and Format("x", new
            // string[0]) give the same text.
            if (args.Length > 0)
                aValue += string.Format("({0})", ToParamList(args));
            return FormatStringProvider(aValue);
        }

        /// <summary>
        /// Returns a formatted string provider command that can be used in a custom template.
        /// </summary>
        public string Format(StringProviderBase provider)
        {
            if (provider == null) throw new ArgumentNullException("provider");
            return Format(provider.ProviderName);
        }

        /// <summary>
        /// Returns a formatted string provider command that can be used in a custom template.
        /// </summary>
        public string Format(StringProviderBase provider, params string[] args)
        {
            if (provider == null) throw new ArgumentNullException("provider");
            return Format(provider.ProviderName, args);
        }
    }
}
