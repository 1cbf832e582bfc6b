using DevExpress.SolriNex.StructuralParser;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // The lite form a style sheet's literals get for the source cache.
    public class LiteConverterTests
    {
        [Fact]
        public void ATimeLiteralKeepsItsValue()
        {
            // transition: 2.5s
            CssTimeLiteral time = new CssTimeLiteral();
            time.Value = 2.5m;

            LiteCssTimeLiteral lite = Assert.IsType<LiteCssTimeLiteral>(new LiteConverter().ConvertElement(time));

            Assert.Equal(2.5m, lite.Value);
        }

        [Fact]
        public void TheNodesOfADocumentTypeDeclarationGetTheirLiteForms()
        {
            // <!ATTLIST ...> and the PUBLIC and SYSTEM ids of a declaration
            LiteConverter converter = new LiteConverter();

            Assert.IsType<LiteXmlAttributeListDeclaration>(converter.ConvertElement(new XmlAttributeListDeclaration()));
            Assert.IsType<LiteNewExternalPublicLink>(converter.ConvertElement(new NewExternalIDPublicLink()));
            Assert.IsType<LiteNewExternalIDSystemLink>(converter.ConvertElement(new NewExternalIDSystemLink()));
        }
    }
}
