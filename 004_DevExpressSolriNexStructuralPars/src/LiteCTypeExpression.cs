/*
 * Represents a cast element that takes everything from LiteTypeCastExpression. The constructors
 * pass the type reference and target straight through, Clone fills an empty instance through the
 * inherited CloneDataFrom, and WriteData and ReadData add no fields. Apart from the
 * ICTypeExpression interface and Clone returning its own type, only ElementType sets it apart.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteCTypeExpression : LiteTypeCastExpression, ICTypeExpression {
        public LiteCTypeExpression() : base() { }
        public LiteCTypeExpression(LiteTypeReferenceExpression type, LiteExpression target)
            : base(type, target) {
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteCTypeExpression ret = new LiteCTypeExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.CTypeExpression; } }
    }
}
