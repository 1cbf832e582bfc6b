/*
 * Builds a destructor, a property with a private setter and an enum member in the full tree. Each
 * is converted to the lite tree with LiteConverter and back, and the tests check that kind, method
 * type and visibilities survive. One helper runs the member checks with either converter, passed
 * in as a function.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // Members of the lite tree turned back into full-tree elements: by ElementConverter (what
    // ToLanguageElement gives) and by the source cache's LanguageElementConverter.
    public class ElementConverterTests
    {
        // ~Cart() { } and public int Count { get; private set; }, each through the lite tree and back.
        static void AssertMembersKeepWhatTheyAre(Func<IElement, LanguageElement> convert)
        {
            Method destructor = new Method("void", "~Cart");
            // The check after the round trip reads MethodType, so it must survive conversion.
            destructor.MethodType = MethodTypeEnum.Destructor;
            Property count = new Property("int", "Count");
            count.Visibility = MemberVisibility.Public;
            Get getter = new Get();
            getter.Visibility = MemberVisibility.Public;
            Set setter = new Set();
            // The setter's visibility differs from the property's, so copying the property's
            // Public onto its accessors would fail the last assertion.
            setter.Visibility = MemberVisibility.Private;
            count.AddNode(getter);
            count.AddNode(setter);

            // Assert.IsType demands exactly Method back, not a derived type.
            Method convertedDestructor = Assert.IsType<Method>(convert(new LiteConverter().ConvertElement(destructor)));
            Assert.Equal(MethodTypeEnum.Destructor, convertedDestructor.MethodType);
            Property converted = Assert.IsType<Property>(convert(new LiteConverter().ConvertElement(count)));
            Assert.Equal(MemberVisibility.Public, converted.Visibility);
            Assert.Equal(MemberVisibility.Private, converted.Setter.Visibility);
        }

        [Fact]
        public void ADestructorAndAPropertyWithAPrivateSetterKeepWhatTheyAre()
        {
            AssertMembersKeepWhatTheyAre(ElementConverter.Build);
        }

        [Fact]
        public void TheSourceCacheKeepsADestructorAndAPropertyWithAPrivateSetter()
        {
            AssertMembersKeepWhatTheyAre(LanguageElementConverter.ConvertElement);
        }

        [Fact]
        public void AnEnumMemberComesBackAsAnEnumMember()
        {
            // enum Status { Draft }
            Enumeration status = new Enumeration("Status");
            status.AddNode(new EnumElement("Draft"));

            LanguageElement converted = ElementConverter.Build(new LiteConverter().ConvertElement(status));

            Assert.IsType<Enumeration>(converted);
            // Assert.Single requires the enum member to be the only node of the converted
            // enumeration.
            EnumElement draft = Assert.IsType<EnumElement>(Assert.Single(converted.Nodes));
            Assert.Equal("Draft", draft.Name);
        }
    }
}
