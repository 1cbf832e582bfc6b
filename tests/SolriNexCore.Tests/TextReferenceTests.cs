using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// A reference into a text buffer takes over the range of the reference it copies.
    /// </summary>
    public class TextReferenceTests
    {
        [Fact]
        public void CopyingAReferenceWithAnEmptyRangeLeavesNoneOfTheOldRange()
        {
            SmartTextBuffer buffer = new SmartTextBuffer("int a;\r\nint b;");
            TextReference reference = new TextReference(buffer, new SourceRange(2, 1, 2, 4));
            Assert.Equal("int", reference.Text);

            reference.CopyProperties(new TextReference(buffer, SourceRange.Empty));
            Assert.Equal(SourceRange.Empty, reference.Range);
            Assert.Equal("", reference.Text);
        }
    }
}
