using DevExpress.SolriNex.StructuralParser;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // Members of the lite tree built as full-tree elements (what ToLanguageElement gives).
    public class ElementConverterTests
    {
        static T RoundTrip<T>(LanguageElement member) where T : LanguageElement
        {
            return Assert.IsType<T>(ElementConverter.Build(new LiteConverter().ConvertElement(member)));
        }

        [Fact]
        public void ADestructorAndAPropertyWithAPrivateSetterKeepWhatTheyAre()
        {
            // ~Cart() { }
            Method destructor = new Method("void", "~Cart");
            destructor.MethodType = MethodTypeEnum.Destructor;
            // public int Count { get; private set; }
            Property count = new Property("int", "Count");
            count.Visibility = MemberVisibility.Public;
            Get getter = new Get();
            getter.Visibility = MemberVisibility.Public;
            Set setter = new Set();
            setter.Visibility = MemberVisibility.Private;
            count.AddNode(getter);
            count.AddNode(setter);

            Assert.Equal(MethodTypeEnum.Destructor, RoundTrip<Method>(destructor).MethodType);
            Property converted = RoundTrip<Property>(count);
            Assert.Equal(MemberVisibility.Public, converted.Visibility);
            Assert.Equal(MemberVisibility.Private, converted.Setter.Visibility);
        }
    }
}
