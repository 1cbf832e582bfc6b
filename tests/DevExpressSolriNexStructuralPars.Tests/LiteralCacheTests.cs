/*
 * Converts a class holding const double Max = 1e300 to the lite tree, writes it with
 * ProjectSourceModelCache into a memory stream and reads it back. The test checks that the
 * constant's value returns as the same double.
 */
using System.IO;
using DevExpress.SolriNex.StructuralParser;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // Literals of the lite tree written to the source cache and read back.
    public class LiteralCacheTests
    {
        [Fact]
        public void ARealConstantBeyondDecimalRangeComesBackFromTheCache()
        {
            // class Scale { const double Max = 1e300; }
            PrimitiveExpression literal = new PrimitiveExpression("1e300");
            literal.PrimitiveType = PrimitiveType.Real;
            literal.PrimitiveValue = 1e300;
            Class scale = new Class("Scale");
            scale.AddNode(new Const("double", "Max", literal));
            IElementCollection elements = new IElementCollection();
            elements.Add(new LiteConverter().ConvertElement(scale));
            MemoryStream stream = new MemoryStream();
            ProjectSourceModelCache.Write(new BinaryWriter(stream), elements);
            // Rewinds so Read starts at the first byte Write produced.
            stream.Position = 0;

            IElement max = ProjectSourceModelCache.Read(stream, null, null)[0].Children[0];

            IPrimitiveExpression value = Assert.IsAssignableFrom<IPrimitiveExpression>(((IFieldElement)max).Expression);
            // IsType<double> needs the exact double type back, not the value turned into any other
            // number type.
            Assert.Equal(1e300, Assert.IsType<double>(value.Value));
        }
    }
}
