/*
 * Represents a CSS URI term by adding a single URI string to the base term data, copied on clone
 * and written after the base data in serialization.
 */
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    internal class LiteCssURIReference : LiteCssTerm, ICssURIReference {
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            LiteCssURIReference liteSource = source as LiteCssURIReference;
            if (liteSource == null)
                return;
            // Only copied when the source is also a URI reference; any other source leaves the
            // clone with just the base data.
            URI = liteSource.URI;
        }

        public override LiteElement Clone(ElementCloneOptions options) {
            LiteCssURIReference result = new LiteCssURIReference();
            result.CloneDataFrom(this, options);
            return result;
        }

        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            URI = reader.ReadString();
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            // URI must be non-null here, because BinaryWriter.Write(string) throws on null.
            writer.Write(URI);
        }

        public string URI { get; set; }

        public override LanguageElementType ElementType { get { return LanguageElementType.CssURIReference; } }
    }
}
