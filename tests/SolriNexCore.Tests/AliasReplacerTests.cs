/*
 * Builds an AliasReplacer over a fixed AliasCollection and checks the strings ReplaceAliases
 * returns, or the exceptions it throws, for nested, recursive, unknown, escaped and unterminated
 * names.
 */
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// %Alias% expansion: delimited names replaced by their aliases' values, which may hold
    /// aliases themselves; unknown names, escaped and unterminated delimiters.
    /// </summary>
    public class AliasReplacerTests
    {
        private static AliasReplacer Replacer(AliasCollection aliases)
        {
            AliasReplacer replacer = new AliasReplacer();
            replacer.Aliases = aliases;
            return replacer;
        }

        /// <summary>
        /// Loop and Back name each other to set up a cycle, and Wrap's value holds the unknown name
        /// None.
        /// </summary>
        private static AliasCollection Aliases()
        {
            AliasCollection aliases = new AliasCollection();
            aliases.Add("A", "x", "");
            aliases.Add("Greeting", "Hello %A%!", "");
            aliases.Add("Loop", "%Back%", "");
            aliases.Add("Back", "%Loop%", "");
            aliases.Add("Wrap", "<%None%>", "");
            return aliases;
        }

        [Fact]
        public void ADelimitedNameIsReplacedByItsAliasValue()
        {
            Assert.Equal("axb", Replacer(Aliases()).ReplaceAliases("a%A%b"));
        }

        [Fact]
        public void AnAliasInAnAliasValueIsExpandedAndARecursiveOneThrows()
        {
            AliasReplacer replacer = Replacer(Aliases());
            Assert.Equal("[Hello x!]", replacer.ReplaceAliases("[%Greeting%]"));
            AliasReplaceException exception = Assert.Throws<AliasReplaceException>(() => replacer.ReplaceAliases("%Loop%"));
            Assert.Equal("Recursive alias definition!", exception.Message);
        }

        [Fact]
        public void AnUnknownNameIsDroppedKeptOrThrownByTheOptionAndAThrowLeavesTheAliasUsable()
        {
            AliasReplacer replacer = Replacer(Aliases());
            // By default the unknown %None% is dropped, while the %A% after it is still replaced.
            Assert.Equal("a-x", replacer.ReplaceAliases("a%None%-%A%"));
            Assert.Equal("a%None%-x", replacer.ReplaceAliases("a%None%-%A%", AliasReplaceOption.aroKeep));
            Assert.Throws<AliasNotFoundException>(() => replacer.ReplaceAliases("%Wrap%", AliasReplaceOption.aroThrowException));
            // Wrap expands again after the throw, so the failed call left it usable rather than
            // marked as recursive.
            Assert.Equal("<>", replacer.ReplaceAliases("%Wrap%"));
        }

        [Fact]
        public void AnEscapedDelimiterStandsAsTextAndAnUnterminatedNameIsCopied()
        {
            AliasReplacer replacer = Replacer(Aliases());
            // In the C# literal each \\ is one backslash, so \% is an escaped delimiter, and it is
            // written out without the backslash.
            Assert.Equal("100%A% x", replacer.ReplaceAliases("100\\%A\\% %A%"));
            Assert.Equal("x 50%A", replacer.ReplaceAliases("%A% 50%A"));

            AliasCollection braces = new AliasCollection("${", "}", '!');
            braces.Add("A", "x", "");
            // This collection opens names with ${, closes them with } and escapes with !, and the
            // ! is removed from the result.
            Assert.Equal("x ${A} ${A", Replacer(braces).ReplaceAliases("${A} !${A} ${A"));
        }
    }
}
