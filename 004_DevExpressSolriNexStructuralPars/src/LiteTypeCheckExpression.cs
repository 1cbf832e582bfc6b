/*
 * Base node for type tests, stored as a binary operator. The constructor passes the tested
 * expression and the type reference to LiteBinaryOperatorExpression in that order. It adds no
 * fields, so cloning goes through the inherited CloneDataFrom and serialization through the base.
 * Resolve hands the node to the resolver's ITypeCheckExpression overload, which LiteIsExpression
 * inherits unchanged.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteTypeCheckExpression : LiteBinaryOperatorExpression, ITypeCheckExpression {
        public LiteTypeCheckExpression() : base() { }
        public LiteTypeCheckExpression(LiteExpression expression, LiteExpression typeReference)
            : base(expression, typeReference) {
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteTypeCheckExpression ret = new LiteTypeCheckExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) {
            // A null resolver yields null.
            if(resolver == null)
                return null;
            return resolver.Resolve(this as ITypeCheckExpression);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.TypeCheckExpression; } }
    }
}
