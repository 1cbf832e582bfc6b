/*
 * Negated type-test node built on LiteTypeCheckExpression. It stores the same two operands, adds
 * no fields, and its WriteData and ReadData only defer to the base. Unlike LiteIsExpression, it
 * overrides Resolve so the resolver receives it through the IIsNotExpression overload instead of
 * the base ITypeCheckExpression one.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteIsNotExpression : LiteTypeCheckExpression, IIsNotExpression {
        public LiteIsNotExpression() : base() { }
        public LiteIsNotExpression(LiteExpression expression, LiteExpression typeReference)
            : base(expression, typeReference) {
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteIsNotExpression ret = new LiteIsNotExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) {
            // A null resolver yields null.
            if(resolver == null)
                return null;
            return resolver.Resolve(this as IIsNotExpression);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.IsNotExpression; } }
    }
}
