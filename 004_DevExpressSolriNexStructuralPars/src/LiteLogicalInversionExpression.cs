/*
 * Unary operator node fixed to UnaryOperatorType.Not. LiteUnaryOperatorExpression handles the
 * operand, the flags and serialization. The one-argument constructor marks the operator as prefix,
 * and the two-argument one lets the caller set the post-operator flag. Resolve uses the
 * ILogicalInversionExpression overload instead of the base unary one.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteLogicalInversionExpression : LiteUnaryOperatorExpression, ILogicalInversionExpression {
        public LiteLogicalInversionExpression() : base() { }
        public LiteLogicalInversionExpression(LiteExpression unaryExpression)
            : base(unaryExpression, false, UnaryOperatorType.Not) { }
        public LiteLogicalInversionExpression(LiteExpression unaryExpression, bool isPost)
            : base(unaryExpression, isPost, UnaryOperatorType.Not) { }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            // The parameterless constructor leaves the operator at its default, so Clone relies on
            // CloneDataFrom to copy Not from the source.
            LiteLogicalInversionExpression ret = new LiteLogicalInversionExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) {
            if(resolver == null)
                return null;
            return resolver.Resolve((ILogicalInversionExpression)this);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.LogicalInversionExpression; } }
    }
}
