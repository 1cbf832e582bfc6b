/*
 * Builds two versions of a class from generic CommonTypeDeclaration and CommonVisibilityElement
 * nodes and checks what SourceTreeComparer.FindCodeDifferences reports. Each member's children
 * stand for its body. A member with the same name, kind and visibility but different children is
 * reported as MemberContent, with both the old and new element. An old member with nothing
 * matching is reported as ElementRemoved, and a new one as ElementAdded. The expected entries are
 * checked by index, so the order of the collection matters too.
 */
using DevExpress.SolriNex.StructuralParser;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // SourceTreeComparer.FindCodeDifferences over two versions of a class and its members.
    public class SourceTreeComparerTests
    {
        /// <summary>
        /// Every class is named C, so the two versions differ only in their members.
        /// </summary>
        static CommonTypeDeclaration Class(params IElement[] members)
        {
            CommonTypeDeclaration type = new CommonTypeDeclaration("C", LanguageElementType.Class);
            foreach (IElement member in members)
                type.Children.Add(member);
            return type;
        }

        /// <summary>
        /// Children added here are what the comparer sees as the member's body.
        /// </summary>
        static CommonVisibilityElement Member(string name, LanguageElementType kind, MemberVisibility visibility, params IElement[] body)
        {
            CommonVisibilityElement member = new CommonVisibilityElement(name, kind);
            member.Visibility = visibility;
            foreach (IElement element in body)
                member.Children.Add(element);
            return member;
        }

        [Fact]
        public void ReportsChangedBodiesAndRemovedMembersButNotRenames()
        {
            // P keeps its name, kind and visibility, but its Return child changes from a to b,
            // which makes this a body change.
            CommonVisibilityElement oldProperty = Member("P", LanguageElementType.Property, MemberVisibility.Public, new CommonElement("a", LanguageElementType.Return));
            CommonVisibilityElement removed = Member("Gone", LanguageElementType.Event, MemberVisibility.Public);
            CommonTypeDeclaration first = Class(oldProperty, Member("M", LanguageElementType.Method, MemberVisibility.Public), removed);
            CommonVisibilityElement newProperty = Member("P", LanguageElementType.Property, MemberVisibility.Public, new CommonElement("b", LanguageElementType.Return));
            // M appears here as Renamed with the same empty body, and Gone is left out.
            CommonTypeDeclaration second = Class(newProperty, Member("Renamed", LanguageElementType.Method, MemberVisibility.Public));

            CodeDifferenceCollection differences = new SourceTreeComparer().FindCodeDifferences(first, second);

            // Exactly two entries are expected, content change first and removal second; neither M
            // nor Renamed produces an entry.
            Assert.Equal(2, differences.Count);
            Assert.Equal(CodeDifferenceType.MemberContent, differences[0].Difference);
            Assert.Same(oldProperty, differences[0].Element);
            Assert.Same(newProperty, differences[0].NewElement);
            Assert.Equal(CodeDifferenceType.ElementRemoved, differences[1].Difference);
            Assert.Same(removed, differences[1].Element);
        }

        [Fact]
        public void AVisibilityChangeIsReportedAsRemovalAndAddition()
        {
            CommonVisibilityElement before = Member("M", LanguageElementType.Method, MemberVisibility.Public);
            CommonVisibilityElement after = Member("M", LanguageElementType.Method, MemberVisibility.Private);

            // Only visibility differs, which is reported as the old member removed followed by the
            // new one added.
            CodeDifferenceCollection differences = new SourceTreeComparer().FindCodeDifferences(Class(before), Class(after));

            Assert.Equal(2, differences.Count);
            Assert.Equal(CodeDifferenceType.ElementRemoved, differences[0].Difference);
            Assert.Same(before, differences[0].Element);
            Assert.Equal(CodeDifferenceType.ElementAdded, differences[1].Difference);
            Assert.Same(after, differences[1].Element);
        }

        [Fact]
        public void AChangedMethodBodyIsReported()
        {
            CommonVisibilityElement before = Member("M", LanguageElementType.Method, MemberVisibility.Public, new CommonElement("a", LanguageElementType.Return));
            CommonVisibilityElement after = Member("M", LanguageElementType.Method, MemberVisibility.Public, new CommonElement("b", LanguageElementType.Return));

            // Single asserts that the changed body gives exactly one difference.
            CodeDifference difference = (CodeDifference)Assert.Single(new SourceTreeComparer().FindCodeDifferences(Class(before), Class(after)));

            Assert.Equal(CodeDifferenceType.MemberContent, difference.Difference);
            // NewElement refers to the member from the second class.
            Assert.Same(after, difference.NewElement);
        }
    }
}
