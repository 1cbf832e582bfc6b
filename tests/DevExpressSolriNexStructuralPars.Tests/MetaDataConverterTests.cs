/*
 * Reads this test assembly's metadata and builds its two variant interfaces into the lite tree
 * with LiteMetaDataConverter. It then checks that the out and in type parameters come back
 * covariant and contravariant.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.MetaData;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    public interface IProducer<out T> { }
    public interface IConsumer<in T> { }

    // Types of a referenced assembly (this one) turned into the lite tree by LiteMetaDataConverter.
    public class MetaDataConverterTests
    {
        static TypeParameterDirection DirectionOf(string typeName)
        {
            IMetaDataScope scope = ScopeManager.FromFile(typeof(MetaDataConverterTests).Assembly.Location);
            // The `1 suffix is the metadata name's count of type parameters, so the name finds
            // IProducer<T> or IConsumer<T> in this namespace.
            ITypeElement type = new LiteMetaDataConverter().BuildType(scope.FindType("DevExpressSolriNexStructuralPars.Tests." + typeName));
            return type.TypeParameters[0].Direction;
        }

        [Fact]
        public void OutAndInTypeParametersKeepTheirDirection()
        {
            Assert.Equal(TypeParameterDirection.Covariant, DirectionOf("IProducer`1"));
            Assert.Equal(TypeParameterDirection.Contravariant, DirectionOf("IConsumer`1"));
        }
    }
}
