/*
 * Represents a cast element built on LiteTypeCastExpression. The constructors forward the type
 * reference and target unchanged, Clone fills an empty instance through the inherited
 * CloneDataFrom, and serialization adds nothing to the base data. Apart from the
 * IDirectCastExpression interface and Clone returning its own type, only ElementType sets it
 * apart.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteDirectCastExpression : LiteTypeCastExpression, IDirectCastExpression {
        public LiteDirectCastExpression() : base() { }
        public LiteDirectCastExpression(LiteTypeReferenceExpression type, LiteExpression target)
            : base(type, target) {
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteDirectCastExpression ret = new LiteDirectCastExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.DirectCastExpression; } }
    }
}
