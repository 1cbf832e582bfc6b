/*
 * Type-test node that inherits both operands, visiting, cloning and serialization from
 * LiteTypeCheckExpression. The constructor forwards the tested expression and the type reference
 * unchanged. It adds no state of its own, and Resolve is inherited, so the resolver receives it
 * through the ITypeCheckExpression overload.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteIsExpression : LiteTypeCheckExpression, IIsExpression {
        public LiteIsExpression() : base() { }
        public LiteIsExpression(LiteExpression expression, LiteExpression typeReference)
            : base(expression, typeReference) {
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteIsExpression ret = new LiteIsExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.IsExpression; } }
    }
}
