/*
 * Builds full-tree classes, converts them with LiteConverter, and checks two round trips through a
 * byte stream. One is ProjectSourceModelCache.Write and Read over a collection of elements; the
 * other is LighterElementSerializer.Serialize and Deserialize, one element per call. AssertInvoice
 * is the shared check for the Invoice class, and it reads members by position, so the order in
 * which LiteInvoice adds members must survive both paths. Each test rewinds the stream before
 * reading, and the cache and lighter tests also check that nothing is lost or left over.
 */
using System.IO;
using DevExpress.SolriNex.StructuralParser;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // A class of the full tree turned into its lite form (LiteConverter) and written and read back, by
    // the source cache's stream (LiteDataWriter/LiteDataReader and its string table) and by
    // LighterElementSerializer.
    public class SerializationTests
    {
        // class Invoice { public T Total<T>(decimal rate) {} bool Archived; } (a plain field: its lite form is a
        // Field, the kind the lighter serializer writes with its type and visibility)
        static IElement LiteInvoice()
        {
            // The declared type is int, and AssertInvoice expects int back as the method's type; T
            // exists only as a type parameter.
            Method total = new Method("int", "Total");
            total.MethodType = MethodTypeEnum.Function;
            total.Visibility = MemberVisibility.Public;
            total.AddParameter(new Param("decimal", "rate"));
            // GenericModifier must be assigned before AddTypeParameter can be called on it.
            total.GenericModifier = new GenericModifier();
            total.GenericModifier.AddTypeParameter(new TypeParameter("T"));
            Variable archived = new Variable("bool", "Archived");
            archived.Visibility = MemberVisibility.Private;
            Class invoice = new Class("Invoice");
            invoice.AddNode(total);
            invoice.AddNode(archived);
            // Only the lite form is returned, and both serializers are given lite elements.
            return new LiteConverter().ConvertElement(invoice);
        }

        static void AssertInvoice(IElement type)
        {
            Assert.Equal(LanguageElementType.Class, type.ElementType);
            Assert.Equal("Invoice", type.Name);
            // Exactly two children: the method first, then the field, in the order LiteInvoice
            // added them.
            Assert.Equal(2, type.Children.Count);
            IMethodElement total = Assert.IsAssignableFrom<IMethodElement>(type.Children[0]);
            Assert.Equal("Total", total.Name);
            Assert.Equal(MemberVisibility.Public, total.Visibility);
            Assert.Equal("int", total.Type.Name);
            Assert.Equal(1, total.Parameters.Count);
            Assert.Equal("rate", total.Parameters[0].Name);
            Assert.Equal("decimal", total.Parameters[0].Type.Name);
            Assert.Equal(1, total.TypeParameters.Count);
            Assert.Equal("T", total.TypeParameters[0].Name);
            IMemberElement archived = Assert.IsAssignableFrom<IMemberElement>(type.Children[1]);
            Assert.Equal("Archived", archived.Name);
            Assert.Equal(MemberVisibility.Private, archived.Visibility);
            Assert.Equal("bool", ((IHasType)archived).Type.Name);
        }

        [Fact]
        public void TheSourceCacheStreamGivesBackTheLiteTree()
        {
            IElementCollection elements = new IElementCollection();
            elements.Add(LiteInvoice());
            // A second, empty class after Invoice checks that reading finds the next element's
            // start once the first one is done.
            elements.Add(new LiteConverter().ConvertElement(new Class("Empty")));
            MemoryStream stream = new MemoryStream();
            ProjectSourceModelCache.Write(new BinaryWriter(stream), elements);
            // The stream is rewound so Read starts at the first byte written.
            stream.Position = 0;

            IElementCollection read = ProjectSourceModelCache.Read(stream, null, null);

            // Two elements come back, in the order they were written.
            Assert.Equal(2, read.Count);
            AssertInvoice(read[0]);
            Assert.Equal("Empty", read[1].Name);
            Assert.Empty(read[1].Children);
        }

        [Fact]
        public void AClassKeepsItsNestedClassWhenTheCacheIsWritten()
        {
            // class Order { class Line { } int Count; }
            Class order = new Class("Order");
            order.AddNode(new Class("Line"));
            order.AddNode(new Variable("int", "Count"));
            IElementCollection elements = new IElementCollection();
            elements.Add(new LiteConverter().ConvertElement(order));
            MemoryStream stream = new MemoryStream();
            ProjectSourceModelCache.Write(new BinaryWriter(stream), elements);
            stream.Position = 0;

            IElement read = ProjectSourceModelCache.Read(stream, null, null)[0];

            // Both the converted tree and the one read back are checked, so a missing nested class
            // shows whether the conversion or the cache dropped it.
            foreach (IElement type in new IElement[] { elements[0], read })
            {
                Assert.Equal(2, type.Children.Count);
                Assert.Contains(type.Children, child => child.Name == "Line" && child.ElementType == LanguageElementType.Class);
            }
        }

        [Fact]
        public void TheLighterSerializerGivesBackTheTreeItWrote()
        {
            LighterElementSerializer serializer = new LighterElementSerializer();
            MemoryStream stream = new MemoryStream();
            BinaryWriter writer = new BinaryWriter(stream);
            serializer.Serialize(writer, LiteInvoice());
            // A null element is written as well, and it must read back as null.
            serializer.Serialize(writer, null);
            // The writer is flushed before rewinding so every byte written is in the stream.
            writer.Flush();
            stream.Position = 0;
            BinaryReader reader = new BinaryReader(stream);

            AssertInvoice(serializer.Deserialize(reader));
            Assert.Null(serializer.Deserialize(reader));
            // Position equals Length, so the two Deserialize calls consumed exactly what the two
            // Serialize calls wrote.
            Assert.Equal(stream.Length, stream.Position);
        }
    }
}
