using DevExpress.SolriNex.StructuralParser;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // Lite elements copied by Clone keep what the source node holds.
    public class LiteCloneTests
    {
        [Fact]
        public void AClonedNodeKeepsItsKindAndFlags()
        {
            // var total = ...; a property { get; set; }; unchecked { }; a dynamic parameter type
            LiteVariableDeclarationStatement total = new LiteVariableDeclarationStatement("total", null);
            total.IsImplicit = true;
            LitePropertyElement count = new LitePropertyElement("Count", null);
            count.IsAutoImplemented = true;

            Assert.True(((LiteVariableDeclarationStatement)total.Clone()).IsImplicit);
            Assert.True(((LitePropertyElement)count.Clone()).IsAutoImplemented);
            Assert.Equal(LanguageElementType.UncheckedStatement, new LiteUncheckedStatement().Clone().ElementType);
            Assert.True(((LiteMetaDataTypeReferenceExpression)new LiteMetaDataDynamicTypeReferenceExpression().Clone()).IsDynamic);
        }
    }
}
