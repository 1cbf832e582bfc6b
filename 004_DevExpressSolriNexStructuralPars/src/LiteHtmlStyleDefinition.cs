/*
 * Represents an HTML style block as an HTML element plus its style text and text range. Both are
 * copied on clone only from another style definition and are serialized after the base HTML data,
 * text before range, the order ReadData reads them back.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable()]
    internal class LiteHtmlStyleDefinition : LiteHtmlElement, IHtmlStyleDefinition {
        private string _StyleText;
        private TextRange _TextRange;
        public LiteHtmlStyleDefinition() { }
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            // Other HTML elements supply only base data, so the two fields keep their defaults.
            if (!(source is LiteHtmlStyleDefinition))
                return;
            LiteHtmlStyleDefinition liteSource = (LiteHtmlStyleDefinition)source;
            this._TextRange = liteSource._TextRange;
            this._StyleText = liteSource._StyleText;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteHtmlStyleDefinition result = new LiteHtmlStyleDefinition();
            result.CloneDataFrom(this, options);
            return result;
        }

        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            _StyleText = reader.ReadString();
            _TextRange = ReadRange(reader);
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            // _StyleText must be non-null here, as BinaryWriter.Write(string) throws on null.
            writer.Write(_StyleText);
            WriteRange(writer, _TextRange);
        }
        #region IElement Members

        public override LanguageElementType ElementType { get { return LanguageElementType.HtmlStyleDefinition; } }

        /// <summary>
        /// Setters assign directly, with no validation or parent update.
        /// </summary>
        public string StyleText { get { return _StyleText; } set { _StyleText = value; } }
        public TextRange TextRange { get { return _TextRange; } set { _TextRange = value; } }

        #endregion

        #region IHtmlStyleDefinition Members

        /// <summary>
        /// These explicit getters expose the same fields read-only through the interface.
        /// </summary>
        string IHtmlStyleDefinition.StyleText {
            get { return _StyleText; }
        }

        TextRange IHtmlStyleDefinition.TextRange {
            get { return _TextRange; }
        }

        #endregion
    }
}
