/*
 * Checks that Template reclassifies its match type when it is renamed. It also checks that
 * CompareTo puts multi-file and formatting-suppressing templates after plain ones, whichever side
 * of the comparison they are on.
 */
using System;
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// A template's name matching and its place in a sorted template list.
    /// </summary>
    public class TemplateTests
    {
        [Fact]
        public void RenamingATemplateClassifiesItsNameAnew()
        {
            Template template = new Template("m?");
            // "m?" is classified Dynamic and "mx" Static, and after the rename "my" no longer
            // matches.
            Assert.Equal(TemplateMatchType.Dynamic, template.MatchType);

            template.Name = "mx";
            Assert.Equal(TemplateMatchType.Static, template.MatchType);
            Assert.False(template.NameMatches("my"));
        }

        [Fact]
        public void SingleFileAndFormattedTemplatesSortFirstWhicheverSideIsCompared()
        {
            Template multiFile = new Template("a");
            multiFile.IsMultiFile = true;
            Template suppressing = new Template("b");
            suppressing.SuppressFormatting = true;
            Template plain = new Template("c");

            // Alphabetically a and b come before c, yet both sort after it, so here the flags
            // decide regardless of name order.
            Assert.True(((IComparable)multiFile).CompareTo(plain) > 0);
            Assert.True(((IComparable)plain).CompareTo(multiFile) < 0);
            Assert.True(((IComparable)suppressing).CompareTo(plain) > 0);
            Assert.True(((IComparable)plain).CompareTo(suppressing) < 0);
        }
    }
}
