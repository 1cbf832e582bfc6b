/*
 * Metadata primitive literal that stores its PrimitiveType and value and copies both on clone. It
 * serializes them after the base data as one type byte, followed by the value encoded by
 * LitePrimitiveExpression for the matching value type.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteMetaDataPrimitiveExpression : LiteMetaDataPrimitiveExpressionBase {
        private object _Value;
        private PrimitiveType _PrimitiveType;
        
        public LiteMetaDataPrimitiveExpression() { }

        public LiteMetaDataPrimitiveExpression(PrimitiveType type, object value) {
            _PrimitiveType = type;
            _Value = value;
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            LiteMetaDataPrimitiveExpression primitive = source as LiteMetaDataPrimitiveExpression;
            if (primitive == null)
                return;
            _PrimitiveType = primitive._PrimitiveType;
            // The value reference is copied, so a clone shares a reference-type value with its
            // source.
            _Value = primitive._Value;
        }

        
        #region Clone
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteMetaDataPrimitiveExpression result = new LiteMetaDataPrimitiveExpression();
            result.CloneDataFrom(this, options);
            return result;
        }
        #endregion

        #region Serialization routines
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            // The type byte must be read before the value, because it decides which value type
            // ReadValue decodes; WriteData writes them in the same order.
            _PrimitiveType = (PrimitiveType)reader.ReadByte();
            _Value = LitePrimitiveExpression.ReadValue(reader, PrimitiveTypeUtils.ToValueType(_PrimitiveType));
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            // The byte cast keeps only the low eight bits of the PrimitiveType value.
            writer.Write((byte)_PrimitiveType);
            LitePrimitiveExpression.WriteValue(writer, PrimitiveTypeUtils.ToValueType(_PrimitiveType), _Value);
        }
        #endregion

        public override object Value { get { return _Value; } }

        public override PrimitiveType PrimitiveType { get { return _PrimitiveType; } }
    }
}
