/*
 * Checks three round trips. ChangeFileHelper.ChangeFileOnDisk must replace a file's text while
 * keeping its UTF-16 encoding. LiteMetaDataElement.Write and Read must keep a string constant with
 * its type and value. LiteElement.Read must restore a nested template parameter written by its own
 * Write. Only the file test needs a host service: it registers a string-service proxy and, in
 * finally, unregisters it and deletes its temporary file.
 */
using System;
using System.IO;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Text;
using DevExpress.SolriNex.StructuralParser;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // What a job writes and reads back: a source file changed on disk, a constant of the assembly
    // metadata cache and a nested template parameter of the source cache.
    public class WriteBackTests
    {
        // The string service of the host, for a change that replaces the whole text of a file.
        class WholeTextService : RealProxy
        {
            public WholeTextService() : base(typeof(IStringService)) { }

            public override IMessage Invoke(IMessage message)
            {
                IMethodCallMessage call = (IMethodCallMessage)message;
                object[] args = call.Args;
                // Every call is answered with its third argument as the return value, and all
                // arguments are passed back as out values.
                return new ReturnMessage(args[2], args, args.Length, call.LogicalCallContext, call);
            }
        }

        [Fact]
        public void AFileChangedOnDiskKeepsItsEncoding()
        {
            // A fresh GUID name keeps the file apart from any other run.
            string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".cs");
            // Encoding.Unicode writes a UTF-16 little-endian byte order mark first, and the Hangul
            // character makes any switch to another encoding visible in the bytes.
            File.WriteAllText(path, "class 가 { }", Encoding.Unicode);
            ParserServices.RegisterStringService((IStringService)new WholeTextService().GetTransparentProxy());
            try
            {
                ChangeFileHelper.ChangeFileOnDisk(path, new[] { new SourceRange(1, 1, 1, 12) }, "class 나 { }");

                byte[] written = File.ReadAllBytes(path);
                // The first two bytes must still be the UTF-16 preamble, FF FE.
                Assert.Equal(Encoding.Unicode.GetPreamble(), new[] { written[0], written[1] });
                // After those two bytes, the file holds exactly the new text.
                Assert.Equal("class 나 { }", Encoding.Unicode.GetString(written, 2, written.Length - 2));
            }
            finally
            {
                ParserServices.UnregisterStringService();
                File.Delete(path);
            }
        }

        [Fact]
        public void AConstantOfTheMetadataCacheKeepsItsValue()
        {
            // const string Title = "Invoice";
            Assert.NotNull(AssemblyReferenceManager.Instance);
            LiteMetaDataFieldConstElement title = new LiteMetaDataFieldConstElement("Title", new LiteMetaDataSimpleTypeReferenceExpression("System.String"), "Invoice");
            MemoryStream stream = new MemoryStream();
            LiteMetaDataElement.Write(new BinaryWriter(stream), title);
            stream.Position = 0;

            IConstElement read = Assert.IsAssignableFrom<IConstElement>(LiteMetaDataElement.Read(new BinaryReader(stream)));

            Assert.Equal("Title", read.Name);
            Assert.Equal("System.String", ((IHasType)read).Type.Name);
            // The value comes back through the constant's expression, as a primitive holding the
            // original string.
            Assert.Equal("Invoice", Assert.IsAssignableFrom<IPrimitiveExpression>(read.Expression).Value);
            // Position equals Length, so Read consumed exactly what Write produced.
            Assert.Equal(stream.Length, stream.Position);
        }

        [Fact]
        public void ANestedTemplateParameterKeepsItsParameters()
        {
            // template <template <class U> class T> (the nested parameter T with its own U)
            LiteNestedTemplateParameterElement nested = new LiteNestedTemplateParameterElement("T", null);
            // The nested parameter owns U, so the read-back element must restore this list and not
            // just its name.
            nested.AddParameter(new LiteClassTemplateParameterElement("U", null));
            MemoryStream stream = new MemoryStream();
            nested.Write(new BinaryWriter(stream));
            stream.Position = 0;

            // LiteElement.Read chooses the element's type from the stream, so the exact type is
            // asserted.
            LiteNestedTemplateParameterElement read = Assert.IsType<LiteNestedTemplateParameterElement>(LiteElement.Read(new BinaryReader(stream)));

            Assert.Equal("T", read.Name);
            Assert.Equal("U", Assert.Single(read.Parameters).Name);
            Assert.Equal(stream.Length, stream.Position);
        }
    }
}
