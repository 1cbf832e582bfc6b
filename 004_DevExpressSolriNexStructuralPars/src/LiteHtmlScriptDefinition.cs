/*
 * Represents an HTML script block as an HTML element plus three values: the .NET language, the
 * script's text and its code range. They are copied on clone only from another script definition,
 * and serialized after all base HTML data as one language byte, the text string and the range.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable()]
    internal class LiteHtmlScriptDefinition : LiteHtmlElement, IHtmlScriptDefinition {
        /// <summary>
        /// Stored as a single byte in the binary form, so only underlying values from 0 to 255
        /// round-trip unchanged; 256, for example, is written as 0.
        /// </summary>
        private DotNetLanguageType _Language;
        private string _ScriptText;
        private TextRange _CodeRange;

        public LiteHtmlScriptDefinition() { }
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            // A source that is only a plain HTML element contributes its base data, leaving these
            // three fields at their defaults.
            if (!(source is LiteHtmlScriptDefinition))
                return;
            LiteHtmlScriptDefinition liteSource = (LiteHtmlScriptDefinition)source;
            this._CodeRange = liteSource._CodeRange;
            this._Language = liteSource._Language;
            this._ScriptText = liteSource._ScriptText;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteHtmlScriptDefinition result = new LiteHtmlScriptDefinition();
            result.CloneDataFrom(this, options);
            return result;
        }

        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            // Fields are read in the order WriteData writes them: language, text, range.
            _Language = (DotNetLanguageType)reader.ReadByte();
            _ScriptText = reader.ReadString();
            _CodeRange = ReadRange(reader);
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            writer.Write((byte)_Language);
            // _ScriptText must be non-null here, as BinaryWriter.Write(string) throws on null.
            writer.Write(_ScriptText);
            WriteRange(writer, _CodeRange);
        }
        #region IElement Members

        public override LanguageElementType ElementType { get { return LanguageElementType.HtmlScriptDefinition; } }

        public DotNetLanguageType Language { get { return _Language; } set { _Language = value; } }
        public string ScriptText { get { return _ScriptText; } set { _ScriptText = value; } }
        public TextRange CodeRange { get { return _CodeRange; } set { _CodeRange = value; } }

        #endregion

        #region IHtmlScriptDefinition Members

        /// <summary>
        /// The interface view is read-only; setting goes through the public properties above.
        /// </summary>
        DotNetLanguageType IHtmlScriptDefinition.Language {
            get { return _Language; }
        }

        string IHtmlScriptDefinition.ScriptText {
            get { return _ScriptText; }
        }

        TextRange IHtmlScriptDefinition.CodeRange {
            get { return _CodeRange; }
        }

        #endregion
    }
}
